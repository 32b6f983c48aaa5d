using System.Web.UI;

// The files the control links through ClientScript.GetWebResourceUrl, embedded in this assembly.
[assembly: WebResource("CaptchaWeb.help_173775.png", "image/png")]
[assembly: WebResource("CaptchaWeb.06_1720769.png", "image/png")]
[assembly: WebResource("CaptchaWeb.My.css", "text/css")]
[assembly: WebResource("CaptchaWeb.Myjs.js", "text/javascript")]
