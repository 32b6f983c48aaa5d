using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace CaptchaWebExample
{
    /// <summary>A page that hosts the captcha and reacts to its Success and Failure events.</summary>
    public partial class Default : Page
    {
        protected CaptchaWeb.CaptchaWeb Captcha;
        protected Label lblResultado;

        protected void Page_Load(object sender, EventArgs e)
        {
            Captcha.Success += () => lblResultado.Text = "Bienvenido: puede continuar con su reservacion.";
            Captcha.Failure += () => Captcha.Message = "El texto no coincide, intente con la nueva imagen.";
        }
    }
}
