<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Default.aspx.cs" Inherits="CaptchaWebExample.Default" %>
<%@ Register Assembly="CaptchaWeb" Namespace="CaptchaWeb" TagPrefix="cw" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Captcha</title>
</head>
<body>
    <form id="form1" runat="server">
        <h3>Confirme que no es un robot</h3>
        <cw:CaptchaWeb ID="Captcha" runat="server" SitioId="1" EmpresaId="1" WidthPnl="360px" />
        <p><asp:Label ID="lblResultado" runat="server" /></p>
    </form>
</body>
</html>
