<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="LoginPage.aspx.vb" Inherits="LoginPage" %>
<!DOCTYPE html>
<html>
<head><title>RVirtual - Entrar</title></head>
<body>
<form id="form1" runat="server">
Número de empregado: <asp:TextBox ID="txtNumero" runat="server" />
<asp:Button ID="btnEntrar" runat="server" Text="Entrar" />
<br /><asp:Label ID="lblMsg" runat="server" />
</form>
</body>
</html>
