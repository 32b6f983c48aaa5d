#!/bin/bash
# Installs what the parts need, starts PostgreSQL with every part's schema and the SQL Server
# stand-in (stubs/SqlServer) on 127.0.0.1:14330. Used by test.sh and the start commands.
set -e
cd "$(dirname "$0")"
bash install-missing.sh mono-complete postgresql
pg_ctlcluster $(pg_lsclusters -h | head -1 | cut -d" " -f1,2) start 2>/dev/null || true
for i in $(seq 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done
su postgres -c "psql -q -c \"ALTER USER postgres PASSWORD 'postgres'\""
su postgres -c "psql -q -c 'DROP DATABASE IF EXISTS db_adminevtato WITH (FORCE)' -c 'CREATE DATABASE db_adminevtato'"
for f in */db/*.sql; do
  su postgres -c "psql -q -v ON_ERROR_STOP=1 -d db_adminevtato -f $f" >/dev/null
done
dotnet build -v q stubs/SqlServer >/dev/null
[ -f /tmp/sqlserver-standin.pid ] && kill "$(cat /tmp/sqlserver-standin.pid)" 2>/dev/null && sleep 1
nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 14330 \
  "Host=127.0.0.1;Username=postgres;Password=postgres;Pooling=false" > /tmp/sqlserver-standin.log 2>&1 &
echo $! > /tmp/sqlserver-standin.pid
for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 1; done
