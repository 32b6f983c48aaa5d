<%@ WebService Language="C#" Class="sw_Tbl_CodigoCaptcha" %>
// Stand-in (stub) for the remote service that logs failed captcha attempts, which can't be had
// here. Each attempt goes as one tab-separated line (site, company, code, typed code, user,
// database) to App_Data/intentos.txt, and its line number is the answer.
using System.IO;
using System.Web;
using System.Web.Services;

[WebService(Namespace = "http://tempuri.org/")]
[WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
public class sw_Tbl_CodigoCaptcha : WebService
{
    static readonly object Lock = new object();

    [WebMethod]
    public string F_SET_INSERT_Tbl_CodigoCaptcha(string pSitio_Id, string pEmpresa_Id, string pCodigoCaptcha, string pCodigoCaptchaUsuario, string pUsuario, string pBaseDatos)
    {
        string file = HttpContext.Current.Server.MapPath("~/App_Data/intentos.txt");
        lock (Lock)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.AppendAllText(file, string.Join("\t", pSitio_Id, pEmpresa_Id, pCodigoCaptcha, pCodigoCaptchaUsuario, pUsuario, pBaseDatos) + "\n");
            return File.ReadAllLines(file).Length.ToString();
        }
    }
}
