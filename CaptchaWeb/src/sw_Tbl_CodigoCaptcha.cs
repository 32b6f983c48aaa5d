using System.Configuration;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace CaptchaWeb.sw_Tbl_CodigoCaptcha
{
    /// <summary>
    /// SOAP client of the web service that logs failed captcha attempts. Its address is the
    /// appSettings entry "sw_Tbl_CodigoCaptcha.sw_Tbl_CodigoCaptcha" of the host's web.config.
    /// </summary>
    [WebServiceBinding(Name = "sw_Tbl_CodigoCaptchaSoap", Namespace = "http://tempuri.org/")]
    public class sw_Tbl_CodigoCaptcha : SoapHttpClientProtocol
    {
        public sw_Tbl_CodigoCaptcha()
        {
            Url = ConfigurationManager.AppSettings["sw_Tbl_CodigoCaptcha.sw_Tbl_CodigoCaptcha"];
        }

        /// <summary>Logs one attempt and returns the number the service gave it.</summary>
        [SoapDocumentMethod("http://tempuri.org/F_SET_INSERT_Tbl_CodigoCaptcha", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
        public string F_SET_INSERT_Tbl_CodigoCaptcha(string pSitio_Id, string pEmpresa_Id, string pCodigoCaptcha, string pCodigoCaptchaUsuario, string pUsuario, string pBaseDatos)
        {
            return (string)Invoke("F_SET_INSERT_Tbl_CodigoCaptcha", new object[] { pSitio_Id, pEmpresa_Id, pCodigoCaptcha, pCodigoCaptchaUsuario, pUsuario, pBaseDatos })[0];
        }
    }
}
