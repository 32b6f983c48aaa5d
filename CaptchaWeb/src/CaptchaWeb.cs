/*
 * Builds an ASP.NET captcha control from three panels inside one outer panel: a checkbox step, a
 * "validated" banner, and the captcha step with image, text box, refresh and validate buttons.
 * genObjects builds the child controls once per request during Init and Load, and panel visibility
 * decides which step the user sees. SetCaptcha stores the plain generated text in session under
 * "captcha" and shows an image built from its encrypted form. Click compares the typed text with
 * that session value and raises Success or Failure. Refreshes, and failures when a Failure handler
 * is attached, are counted in session under "failure"; past the limit the attempt is logged and
 * the control falls back to the checkbox step.
 */
using System.Drawing.Imaging;
using System.Security.Cryptography;
using CaptchaDotNet2.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

#region Using directives

using System;
using System.Web;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

#endregion
namespace CaptchaWeb
{
    [DefaultProperty("Web"), ToolboxData("[{0}:CaptchaWeb runat=server>[/{0}:CaptchaWeb>")]
    public class CaptchaWeb : CompositeControl
    {
        /// <summary>
        /// The Init and Load handlers are subscribed before base.OnInit, because the base call is
        /// what raises Init; in the other order Page_Init would not run for this request.
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            InitializeComponent();
            base.OnInit(e);
        }

        private void InitializeComponent()
        {
            this.Init += new EventHandler(this.Page_Init);
            this.Load += new EventHandler(this.Page_Load);
        }
        #region "PROPIEDADES"
        /// <summary>
        /// CSS width of the outer panel. It is read once, when genObjects first builds the tree, so
        /// setting WidthPnl after the controls are built does not change the rendered width.
        /// </summary>
        string width = "50%";
        /// <summary>
        /// Site and company identifiers can only be set from outside; they are written into the log
        /// row when the failure limit is reached.
        /// </summary>
        string Sitio_Id = string.Empty;
        string Empresa_Id = string.Empty;
        /// <summary>
        /// Copy of the last Message value. The message label is reset to it after a refresh, after
        /// the checkbox step and after a successful validation.
        /// </summary>
        string TextCap = string.Empty;
        /// <summary>
        /// Colour string handed to the image builder on every SetCaptcha call.
        /// </summary>
        String color = "#ffffff";
        /// <summary>
        /// Reads or overwrites the typed captcha text directly in the text box.
        /// </summary>
        public string Set_Capcha { get { return txtCaptcha.Text; } set { this.txtCaptcha.Text = value; } }
        /// <summary>
        /// Returns the control to the captcha step by hiding the validated banner, for example
        /// after a Success handler has run. It does not issue a new code.
        /// </summary>
        public void DefaultPnl()
        {
            PnlCapchaValidada.Visible = false;
            pnpCapcha.Visible = true;
        }

        public string Message
        {
            get { return this.lblCMessage.Text; }
            // The setter also stores the text in TextCap, so the message survives the resets that
            // later copy TextCap back into the label.
            set { this.lblCMessage.Text = value; this.TextCap =this.lblCMessage.Text; }
        }
        /// <summary>
        /// Write-only; the value is used only when a log row is written in NoSoyRobot.
        /// </summary>
        public string SitioId
        {
            set { Sitio_Id = value; }
        }
        public string WidthPnl
        {
            set { width = value; }
        }
        public string EmpresaId
        {
            set { Empresa_Id = value; }
        }
        #endregion

        #region "Evento Success (valido captcha)"
        /// <summary>
        /// Parameterless handler type shared by Success and Failure.
        /// </summary>
        public delegate void CaptchaEventHandler();
        private event CaptchaEventHandler success;
        /// <summary>
        /// The public add/remove wrapper over a private field lets callers only subscribe or
        /// unsubscribe, while Click can test the field for null and invoke it.
        /// </summary>
        public event CaptchaEventHandler Success
        {
            add
            {
                success += value;
            }

            remove
            {
                success -= value;
            }
        }
        #endregion

        #region "Evento Failure (invalido captcha)"
        private event CaptchaEventHandler failure;
        /// <summary>
        /// Same pattern as Success. Click also uses whether any handler is attached to decide
        /// whether failure counting runs.
        /// </summary>
        public event CaptchaEventHandler Failure
        {
            add
            {
                failure += value;
            }

            remove
            {
                failure -= value;
            }
        }
        #endregion

        #region "EVENTO_PAGE"

        /// <summary>
        /// The tree is rebuilt here so that posted text and LinkButton clicks can be matched to the
        /// recreated controls through their fixed IDs.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            this.genObjects();
        }

        /// <summary>
        /// genObjects already ran in Page_Init, so the Controls.Count check makes this call do
        /// nothing. On a postback the session code must stay unchanged so Click compares against
        /// the image the user saw; a new code is issued only on the first request.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            this.genObjects();
            if (!Page.IsPostBack)
            {
                this.SetCaptcha();
            }
        }
        #endregion

        #region "CONTROLES"
        /// <summary>
        /// Outer panel. Render writes only this panel, and the three step panels below are its
        /// children.
        /// </summary>
        Panel PnlPrincipal = new Panel();

        Panel PnlNoSoyRobot = new Panel();
        Label lblMsjNosoyRobot = new Label();
        CheckBox chkNoSoyRobot = new CheckBox();
        LinkButton btnEnviar = new LinkButton();
        protected string style;

        /// <summary>
        /// Banner shown in place of the captcha step after a successful validation.
        /// </summary>
        Panel PnlCapchaValidada = new Panel();
        Label lblCap = new Label();

        /// <summary>
        /// Captcha step, visible by default; Click, NoSoyRobot and BtnEnviar_Click toggle it
        /// against the other two panels.
        /// </summary>
        Panel pnpCapcha = new Panel();
        Image imgCaptcha = new Image();
        Label lblCMessage = new Label();
        TextBox txtCaptcha = new TextBox();
        LinkButton Refresh = new LinkButton();
        LinkButton ValidarCaptcha = new LinkButton();
        #endregion

        #region "PROCEDIMIENTOS DE USO CAPTCHA"
        /// <summary>
        /// RandomText creates a new code, which is encrypted and passed with the colour to GetImg
        /// for a 305 by 92 image. The returned bytes are embedded as a base64 JPEG data URI, so no
        /// separate image request is needed. The plain text replaces the previous session value, so
        /// any earlier code stops matching.
        /// </summary>
        private void SetCaptcha()
        {
            GetImg img = new GetImg();
            string text = RandomText.Generate();
            var textEncriptado = Encryptor.Encrypt(text, "CAPTCHA_PASSWORD_PLACEHOLDER", Convert.FromBase64String("U0FMVF8x"));
            imgCaptcha.ImageUrl = "data:image/jpg;base64," + Convert.ToBase64String(img.GetImage("305", "92", textEncriptado, color).ToArray());
            HttpContext.Current.Session["captcha"] = text;
        }

        /// <summary>
        /// Issues a new code and clears the text box.
        /// </summary>
        private void LoadCaptcha()
        {
            SetCaptcha();
            this.txtCaptcha.Text = string.Empty;
        }
        #endregion

        #region "CREAR OBJETOS CAPTCHA"

        /// <summary>
        /// The tree is built only while it is empty, so the calls from Page_Init and Page_Load
        /// produce one tree per request. Each step panel is filled before it is added, and the
        /// adding order (checkbox step, validated banner, captcha step) is also the render order.
        /// </summary>
        private void genObjects()
        {
            if (this.Controls.Count == 0)
            {
                PnlPrincipal.Attributes.Add("style", "width:" + width);
                PnlCaptcha();
                PnlNosoyRobot();
                PnlCaptchaValida();

                PnlPrincipal.Controls.Add(PnlNoSoyRobot);
                PnlPrincipal.Controls.Add(PnlCapchaValidada);
                PnlPrincipal.Controls.Add(pnpCapcha);
                this.Controls.Add(PnlPrincipal);
            }
        }

        /// <summary>
        /// Builds the hidden checkbox step: a red message label, the checkbox, the Enviar button
        /// wired to BtnEnviar_Click, and a help link that opens a CSS modal by fragment id. The IDs
        /// here end with an underscore so they do not clash with the help modal in the captcha
        /// panel.
        /// </summary>
        private void PnlNosoyRobot()
        {
            PnlNoSoyRobot.Attributes.Add("style", "width:100%;");
            PnlNoSoyRobot.ID = "PnlNoSoyRobotId";
            PnlNoSoyRobot.Visible = false;


            lblMsjNosoyRobot = new Label();
            lblMsjNosoyRobot.ID = "lblMsjNosoyRobotId";
            lblMsjNosoyRobot.Attributes.Add("style", "color:red");
            lblMsjNosoyRobot.Font.Size = 10;
            lblMsjNosoyRobot.Text = "&nbsp;";


            chkNoSoyRobot = new CheckBox();
            chkNoSoyRobot.ID = "chkNoSoyRobotId";
            chkNoSoyRobot.Text = "&nbsp; No soy robot";


            btnEnviar = new LinkButton();
            btnEnviar.ID = "btnEnviarId";
            btnEnviar.Text = "Enviar";
            btnEnviar.CssClass = "btnEnviarCss buttonRedCss btnEnviarCss";
            btnEnviar.Click += BtnEnviar_Click;


            Image imgHelp = new Image();
            imgHelp.Attributes.Add("style", "font-size:12px");
            imgHelp.ID = "imgHelpId_";
            imgHelp.Attributes.Add("alt", "Ayuda");
            imgHelp.Width = 32;
            // The URL points at an image embedded in this assembly, so the name must match the
            // embedded resource name.
            imgHelp.Attributes.Add("src", this.Page.ClientScript.GetWebResourceUrl(typeof(CaptchaWeb), "CaptchaWeb.help_173775.png"));

            LinkButton lnkHelp = new LinkButton();
            lnkHelp.ID = "LinkHelpId_";
            lnkHelp.Text = "Help";
            lnkHelp.Controls.Add(imgHelp);
            lnkHelp.Attributes.Add("href", "#openModal_");
            // The modal markup is added as children of the link, so it renders inside the anchor
            // element.
            lnkHelp.Controls.Add(new LiteralControl("<div id='openModal_' class='modalDialog' style='color:black'><div><a href='#close' title='Close' class='close'>X</a>"));
            lnkHelp.Controls.Add(new LiteralControl("<h4>Información</h4>"));
            lnkHelp.Controls.Add(new LiteralControl("Por favor seleccione la casilla, para comprobar que no es un robot."));
            lnkHelp.Controls.Add(new LiteralControl("</div>"));
            lnkHelp.Controls.Add(new LiteralControl("</div>"));

            #region "ASIGNACION DE CONTROLES AL OBJETO"

            // A two-row table: the message label on top, then the checkbox, the button and the
            // help link in a grey bar.
            PnlNoSoyRobot.Controls.Add(new LiteralControl("<table style='border-radius:10px;width:100%;text-align:center'>"));
            PnlNoSoyRobot.Controls.Add(new LiteralControl("<tr><td>"));
            PnlNoSoyRobot.Controls.Add(lblMsjNosoyRobot);
            PnlNoSoyRobot.Controls.Add(new LiteralControl("</td></tr>"));

            PnlNoSoyRobot.Controls.Add(new LiteralControl("<tr><td style='background-color:dimgray; border-radius:10px; color: white;height:40px'>"));
            PnlNoSoyRobot.Controls.Add(new LiteralControl("&nbsp;&nbsp;"));
            PnlNoSoyRobot.Controls.Add(chkNoSoyRobot);
            PnlNoSoyRobot.Controls.Add(new LiteralControl("&nbsp;&nbsp;"));
            PnlNoSoyRobot.Controls.Add(btnEnviar);
            PnlNoSoyRobot.Controls.Add(new LiteralControl("&nbsp;&nbsp;"));
            PnlNoSoyRobot.Controls.Add(lnkHelp);
            PnlNoSoyRobot.Controls.Add(new LiteralControl("</td></tr>"));
            PnlNoSoyRobot.Controls.Add(new LiteralControl("</table>"));
            #endregion

        }
        /// <summary>
        /// Builds the hidden banner, a green cell with a fixed "Captcha validada" label.
        /// </summary>
        private void PnlCaptchaValida()
        {
            PnlCapchaValidada.Attributes.Add("style", "width:100%;");
            PnlCapchaValidada.ID = "PnlCapchaValidadaId";
            PnlCapchaValidada.Visible = false;
            lblCap = new Label();
            lblCap.ID = "lblCapId";
            lblCap.Text = "Captcha validada";

            PnlCapchaValidada.Controls.Add(new LiteralControl("<table border='0' style='border-radius: 10px;width:100%;text-align:center'>")); PnlCapchaValidada.Controls.Add(new LiteralControl("<tr><td>&nbsp;</td></tr><tr>"));
            PnlCapchaValidada.Controls.Add(new LiteralControl("<td style='background-color:darkseagreen;border-radius:10px;height:40px'>"));
            PnlCapchaValidada.Controls.Add(lblCap);
            PnlCapchaValidada.Controls.Add(new LiteralControl("</td></tr></table>"));
        }
        /// <summary>
        /// Builds the visible captcha step: the image, the message label filled from TextCap, the
        /// answer box, a refresh button, a help link and the Validar button wired to
        /// ValidarCaptcha_Click.
        /// </summary>
        private void PnlCaptcha()
        {
            /*HTML O CONTROLES DE EL PANEL "PNLCAPTCH"*/
            pnpCapcha.Attributes.Add("style", "width:100%");
            pnpCapcha.ID = "pnpCapchaId";

            imgCaptcha = new Image();
            imgCaptcha.ID = "imgCaptchaId";
            // Matches the 92 pixel height requested from GetImg in SetCaptcha.
            imgCaptcha.Height = 92;
            imgCaptcha.Attributes.Add("style", "width:100%;border-radius: 10px");

            lblCMessage = new Label();
            lblCMessage.ID = "lblCMessageId";
            lblCMessage.Attributes.Add("style", "height:92px;color: red;width:100%;font-size:12px");
            lblCMessage.Text = TextCap;

            txtCaptcha = new TextBox();
            txtCaptcha.ID = "txtCaptchaId";
            txtCaptcha.Attributes.Add("style", "width:70%;margin:0 auto;");
            txtCaptcha.CssClass = "CaptchaCss";
            // Ten characters is the longest answer that can be typed.
            txtCaptcha.MaxLength = 10;

            Image imgRefresh = new Image();
            imgRefresh.Attributes.Add("src", this.Page.ClientScript.GetWebResourceUrl(typeof(CaptchaWeb), "CaptchaWeb.06_1720769.png"));
            imgRefresh.Width = 35;
            imgRefresh.Attributes.Add("alt", "refresh");

            Refresh = new LinkButton();
            Refresh.ID = "RefreshId";
            Refresh.Attributes.Add("style", "font-size:12px");
            Refresh.CssClass = "RefreshCss";
            Refresh.Controls.Add(imgRefresh);
            // Handlers are attached each time the tree is rebuilt, which is what lets the postback
            // click reach Refresh_Click.
            Refresh.Click += Refresh_Click;

            Image imgHelp = new Image();
            imgHelp.Attributes.Add("style", "font-size:12px");
            imgHelp.ID = "imgHelpId";
            imgHelp.Attributes.Add("alt", "Ayuda");
            imgHelp.Width = 32;
            imgHelp.Attributes.Add("src", this.Page.ClientScript.GetWebResourceUrl(typeof(CaptchaWeb), "CaptchaWeb.help_173775.png"));

            LinkButton lnkHelp = new LinkButton();
            lnkHelp.ID = "LinkHelpId";
            lnkHelp.Text = "Help";
            lnkHelp.Controls.Add(imgHelp);
            // Targets the openModal element written further down in this panel.
            lnkHelp.Attributes.Add("href", "#openModal");

            ValidarCaptcha = new LinkButton();
            ValidarCaptcha.ID = "ValidarCaptchaId";
            ValidarCaptcha.Text = "Validar";
            ValidarCaptcha.CssClass = "ValidarCaptchaCss btnEnviarCss buttonRedCss";
            ValidarCaptcha.Click += ValidarCaptcha_Click;
            ValidarCaptcha.Attributes.Add("style","width:80%");

            #region "ASIGNACION DE CONTROLES AL OBJETO"
            pnpCapcha.Controls.Add(new LiteralControl("<table border='0' style='width:100%;background-color:#dcdedc;border-radius:10px'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<tr><td>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div style='border-radius: 10px;text-align:center;background-color:red;margin: 12px 12px 12px 12px;'>"));
            pnpCapcha.Controls.Add(imgCaptcha);
            pnpCapcha.Controls.Add(new LiteralControl("</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("</td></tr>"));
            pnpCapcha.Controls.Add(new LiteralControl("<tr><td>"));
            pnpCapcha.Controls.Add(new LiteralControl("<table style='width:100%'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<tr><td colspan='2'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div style='text-align:center'>"));
            pnpCapcha.Controls.Add(lblCMessage);
            pnpCapcha.Controls.Add(new LiteralControl("</div></td></tr>"));

            pnpCapcha.Controls.Add(new LiteralControl("<tr><td style='width:60%'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div style='border-radius:10px;text-align:center;background-color:#ffcc66;;margin: 12px 12px 12px 12px;'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div>&nbsp;</div>"));

            pnpCapcha.Controls.Add(txtCaptcha);

            pnpCapcha.Controls.Add(new LiteralControl("<div>&nbsp;</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("</div></td>"));
            pnpCapcha.Controls.Add(new LiteralControl("<td style='width:40%;'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div style='border:solid 1px transparent;border-radius: 10px;text-align:center;width:100%;background-color:transparent'>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div>"));
            pnpCapcha.Controls.Add(Refresh);
            pnpCapcha.Controls.Add(new LiteralControl("&nbsp;"));
            pnpCapcha.Controls.Add(lnkHelp);
            pnpCapcha.Controls.Add(new LiteralControl("<div id='openModal' class='modalDialog' style='color:black'><div><a href='#close' title='Close' class='close'>X</a>"));
            pnpCapcha.Controls.Add(new LiteralControl("<h4>Información</h4>"));
            pnpCapcha.Controls.Add(new LiteralControl("Por favor ingrese el texto de la imagen, para comprobar que no es un robot"));
            pnpCapcha.Controls.Add(new LiteralControl("</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("<div>"));
            pnpCapcha.Controls.Add(ValidarCaptcha);
            pnpCapcha.Controls.Add(new LiteralControl("</div><div>&nbsp;</div>"));
            pnpCapcha.Controls.Add(new LiteralControl("</div></td></tr></table>"));
            pnpCapcha.Controls.Add(new LiteralControl("</td></tr></table>"));
            pnpCapcha.Controls.Add(new LiteralControl(""));
            #endregion
        }
        #endregion

        #region "EVENTOS LINKBUTTONS"
        private void ValidarCaptcha_Click(object sender, EventArgs e)
        {
            Click();
        }

        /// <summary>
        /// Refresh passes "refresh" for both codes to NoSoyRobot. Each refresh therefore counts
        /// toward the same limit as a wrong answer, whether or not a Failure handler is attached,
        /// and at the limit the log row holds "refresh" in both code columns.
        /// </summary>
        private void Refresh_Click(object sender, EventArgs e)
        {
            NoSoyRobot("refresh", "refresh");
            txtCaptcha.Text = string.Empty;
            lblCMessage.Text = TextCap;
            SetCaptcha();
        }

        /*"NoSoyRobot", aca decimos que cuando se de click en el boton "Enviar" se validara que el campo esta tildado o seleccionado (true). Si no se selecciona nos mostrara el Lable (lblMsjNosoyRobot) con el texto => "Por favor seleccione la casilla, para comprobar que no es un robot." mencionado anteriormente en esta area.
         */
        private void BtnEnviar_Click(object sender, EventArgs e)
        {
            // The message is cleared first, so it stays blank after a ticked submit.
            lblMsjNosoyRobot.Text = string.Empty;
            if (chkNoSoyRobot.Checked)
            {
                lblCMessage.Text = TextCap;
                // The checkbox is cleared so the next return to this step starts unticked.
                // Visibility is kept in view state, so the panel swap lasts across later
                // postbacks.
                chkNoSoyRobot.Checked = false;
                PnlNoSoyRobot.Visible = false;
                pnpCapcha.Visible = true;
            }
            else
            {
                lblMsjNosoyRobot.Text = "Por favor seleccione la casilla, para comprobar que no es un robot.";
            }
        }
        #endregion

        #region "VALIDAR CAPTCHA"
        /// <summary>
        /// Compares the typed text with the session code using exact, case-sensitive string
        /// equality. A missing session value, such as after the session has expired, goes to the
        /// failure branch.
        /// </summary>
        protected void Click()
        {
            if (HttpContext.Current.Session["captcha"] != null && txtCaptcha.Text == HttpContext.Current.Session["captcha"].ToString())
            {
                // The switch to the banner and the new code happen only when a Success handler is
                // attached. With none attached, a correct answer changes nothing.
                if (success != null)
                {
                    this.PnlCapchaValidada.Visible = true;
                    pnpCapcha.Visible = false;
                    this.lblCMessage.Text = TextCap;
                    txtCaptcha.Text = string.Empty;
                    // A new code replaces the solved one before the handlers run, so the same
                    // answer cannot be accepted twice.
                    SetCaptcha();
                    success.Invoke();
                }
            }
            else
            {
                // Both codes are captured before SetCaptcha overwrites the session value, so the
                // log records the code the user actually saw.
                string codigoAnterior = Convert.ToString(HttpContext.Current.Session["captcha"]);
                string codigoUsuario = txtCaptcha.Text;
                txtCaptcha.Text = string.Empty;
                SetCaptcha();
                // Counting runs only when a Failure handler is attached, and only after the
                // handlers have run.
                if (failure != null)
                {
                    failure.Invoke();
                    NoSoyRobot(codigoAnterior, codigoUsuario);
                }
            }
        }
        #endregion

        #region "VALIDACIÓN SI NO ESTAS CHEQUEADO => NO SOY ROBOT"
        /// <summary>
        /// Counts attempts in session under "failure" as a decimal string. The first call stores
        /// "1", and each later call parses the value and adds one, storing "2", "3" and "4". The
        /// fifth call computes 5, which exceeds 4, so it writes a log row, clears the counter and
        /// swaps the captcha step for the checkbox step.
        /// </summary>
        private void NoSoyRobot(string CodigoCaptcha, string CodigoCaptchaUsuario)
        {
            // An empty answer is logged as "--".
            if (CodigoCaptchaUsuario.Equals(string.Empty))
            {
                CodigoCaptchaUsuario = "--";
            }

            sw_Tbl_CodigoCaptcha.sw_Tbl_CodigoCaptcha Tbl_CodigoCaptcha = new sw_Tbl_CodigoCaptcha.sw_Tbl_CodigoCaptcha();
            int conteo = 0;
            if (System.Web.HttpContext.Current.Session["failure"] == null)
            {
                System.Web.HttpContext.Current.Session["failure"] = "1";
            }
            else
            {
                conteo = Convert.ToInt32(HttpContext.Current.Session["failure"].ToString()) + 1;
                if (conteo > 4)
                {
                    // Logging errors are swallowed, so the counter reset and panel switch still
                    // happen.
                    try
                    {
                        Tbl_CodigoCaptcha.F_SET_INSERT_Tbl_CodigoCaptcha(Sitio_Id, Empresa_Id, CodigoCaptcha, CodigoCaptchaUsuario, "USER_WEB", "DBDATPERSIT");
                    }
                    catch (Exception) { }
                    // Clearing the counter makes the next cycle start again at "1".
                    System.Web.HttpContext.Current.Session["failure"] = null;
                    pnpCapcha.Visible = false;
                    PnlNoSoyRobot.Visible = true;
                }
                else
                {
                    System.Web.HttpContext.Current.Session["failure"] = conteo.ToString();
                }
            }

        }
        #endregion

        #region "RENDER"
        /// <summary>
        /// Writes only the outer panel, so no wrapper element of the control itself appears in the
        /// output.
        /// </summary>
        protected override void Render(HtmlTextWriter writeHtml)
        {
            PnlPrincipal.RenderControl(writeHtml);
        }
        #endregion

        #region "PRECARGAR COMPONENTES"
        /// <summary>
        /// Adds the embedded stylesheet and script to the page head on every request. The page
        /// needs a server-side head element, because Page.Header is used directly.
        /// </summary>
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);

            HtmlGenericControl css = new HtmlGenericControl("link");
            css.ID = "MyCss";
            css.Attributes.Add("rel", "stylesheet");
            css.Attributes.Add("type", "text/css");
            css.Attributes.Add("href", this.Page.ClientScript.GetWebResourceUrl(typeof(CaptchaWeb), "CaptchaWeb.My.css"));
            this.Page.Header.Controls.Add(css);

            HtmlGenericControl js = new HtmlGenericControl("script");
            js.ID = "Myjs";
            js.Attributes.Add("type", "text/javascript");
            js.Attributes.Add("charset", "UTF-8");
            js.Attributes.Add("src", this.Page.ClientScript.GetWebResourceUrl(typeof(CaptchaWeb), "CaptchaWeb.Myjs.js"));
            this.Page.Header.Controls.Add(js);
        }
        #endregion
    }
}
