<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="Actualiza_Menu.aspx.vb" Inherits="Actualizar_PDF_Menus.Actualiza_Menu" %>
<!DOCTYPE html>
<html>
<head>
    <title>Actualizar menus PDF</title>
</head>
<body>
    <form id="form1" runat="server">
        <h2>Peninsula</h2>
        <p>Desayuno:
            <asp:FileUpload ID="FileUpload1" runat="server" />
            <asp:Button ID="Btn_Act_Menu_Desayuno" runat="server" Text="Actualizar" />
            <asp:Label ID="Lbl_Act_Menu_Desayuno" runat="server" /></p>
        <p>Desayuno infantil:
            <asp:FileUpload ID="FileUpload2" runat="server" />
            <asp:Button ID="Btn_Act_Menu_Desayuno_Infantil" runat="server" Text="Actualizar" />
            <asp:Label ID="Lbl_Act_Menu_Desayuno_Infantil" runat="server" /></p>
        <p>Vinos:
            <asp:FileUpload ID="FileUpload3" runat="server" />
            <asp:Button ID="Btn_Act_Menu_Vinos" runat="server" Text="Actualizar" />
            <asp:Label ID="Lbl_Act_Menu_Vinos" runat="server" /></p>
        <h2>Belrolor</h2>
        <p>Starbucks:
            <asp:FileUpload ID="FileUpload4" runat="server" />
            <asp:Button ID="Btn_Act_Menu_Starbucks" runat="server" Text="Actualizar" />
            <asp:Label ID="Lbl_Act_Menu_Starbucks" runat="server" /></p>
        <p>Snack:
            <asp:FileUpload ID="FileUpload5" runat="server" />
            <asp:Button ID="Btn_Act_Menu_Snack" runat="server" Text="Actualizar" />
            <asp:Label ID="Lbl_Act_Menu_Snack" runat="server" /></p>
    </form>
</body>
</html>
