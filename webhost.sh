#!/bin/bash
# Serves the web parts on 127.0.0.1 with nginx in front of fastcgi-mono-server4 (one per site):
#   8081  001 Actualiza_Menu.aspx; its menu files live in ActualizarPDFMenus/menus
#   8082  002 CaptchaWeb example page
#   8083  stubs/sw_Tbl_CodigoCaptcha, the captcha service stand-in
# Logs and nginx's files go to /tmp/backoffice-web. Running it again restarts everything.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
RUN=/tmp/backoffice-web
bash install-missing.sh mono-complete nginx mono-fastcgi-server4
dotnet build -v q ActualizarPDFMenus/src >/dev/null
dotnet build -v q CaptchaWeb/example >/dev/null

mkdir -p $RUN ActualizarPDFMenus/menus
[ -f $RUN/nginx.pid ] && kill "$(cat $RUN/nginx.pid)" 2>/dev/null || true
sleep 1

# The menu pages the 001 page relinks: created once, with a link to a first PDF.
for page in "Peninsula\\SISPENINSULA\\Documentos\\Menu-Desayunos" "Peninsula\\SISPENINSULA\\Documentos\\Menu-Desayuno-Infantil" \
            "Peninsula\\SISPENINSULA\\Documentos\\Menu-Vinos" "Belrolor\\Proximamente\\SISXTASEA\\Documentos\\Menu-Starbucks" \
            "Belrolor\\Proximamente\\SISXTASEA\\Documentos\\Menu-Snack-Belrolor"; do
  file="ActualizarPDFMenus/menus/C:\\inetpub\\wwwroot\\$page.html"
  [ -f "$file" ] || printf '<html><body><a href="Documentos/Menu-20130710.pdf">Menu</a></body></html>\n' > "$file"
done

start_site() { # name port app-folder working-folder
  local fastcgi=$(( $2 + 1000 ))
  # Mono's server ignores SIGTERM: a running one on this socket is killed outright.
  pkill -9 -f "fastcgi-mono-server4.exe .*/socket=tcp:127.0.0.1:$fastcgi" || true
  sleep 0.5
  (cd "$4" && nohup fastcgi-mono-server4 /applications=/:"$ROOT/$3" /socket=tcp:127.0.0.1:$fastcgi \
     > $RUN/fastcgi-$1.log 2>&1 &)
  cat >> $RUN/nginx.conf <<CONF
  server {
    listen 127.0.0.1:$2;
    root $ROOT/$3;
    index Default.aspx Actualiza_Menu.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_index Default.aspx;
      fastcgi_pass 127.0.0.1:$fastcgi;
    }
  }
CONF
}

cat > $RUN/nginx.conf <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  client_max_body_size 20m;
  client_body_temp_path $RUN/body;
  fastcgi_temp_path $RUN/fastcgi;
  proxy_temp_path $RUN/proxy;
  uwsgi_temp_path $RUN/uwsgi;
  scgi_temp_path $RUN/scgi;
CONF
start_site menus 8081 ActualizarPDFMenus/src ActualizarPDFMenus/menus
start_site captcha 8082 CaptchaWeb/example CaptchaWeb/example
start_site captcha-service 8083 stubs/sw_Tbl_CodigoCaptcha stubs/sw_Tbl_CodigoCaptcha
echo "}" >> $RUN/nginx.conf
nginx -c $RUN/nginx.conf
for url in 8081/ 8082/ 8083/sw_Tbl_CodigoCaptcha.asmx; do
  for i in $(seq 60); do curl -sf -o /dev/null "http://127.0.0.1:$url" && break; sleep 1; done
done
echo "001 menus page:   http://127.0.0.1:8081/Actualiza_Menu.aspx  (menu files in ActualizarPDFMenus/menus)"
echo "002 captcha page: http://127.0.0.1:8082/Default.aspx  (logged attempts: stubs/sw_Tbl_CodigoCaptcha/App_Data/intentos.txt)"
