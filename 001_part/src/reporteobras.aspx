<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="reporteobras.aspx.vb" Inherits="ReporteObras" %>
<!DOCTYPE html>
<html>
<head><title>RVirtual - Reporte de Obras</title></head>
<body>
<form id="form1" runat="server">
<asp:Label ID="Label5" runat="server" Text="Reporte de Obras" Font-Bold="true" />
<asp:Label ID="lblMsg" runat="server" />
<asp:GridView ID="grdDados" runat="server" AllowPaging="true" AutoGenerateColumns="false">
<Columns>
<asp:BoundField DataField="NumeroEmpregado" />
<asp:BoundField DataField="Emissor" />
<asp:BoundField DataField="Identificador" HeaderText="Emissor" />
<asp:BoundField DataField="OrdemTrabalho" HeaderText="OT" />
<asp:BoundField DataField="DescOT" HeaderText="Descrição" />
<asp:BoundField DataField="Oficina" HeaderText="Oficina" />
<asp:BoundField DataField="DescOficina" HeaderText="Descrição" />
<asp:TemplateField HeaderText="Fase"><ItemTemplate><asp:DropDownList ID="dropFases" runat="server" OnLoad="dropFases_Load" OnSelectedIndexChanged="dropFases_SelectedIndexChanged" /></ItemTemplate></asp:TemplateField>
<asp:BoundField DataField="Inicio" HeaderText="Início" />
<asp:TemplateField><ItemTemplate><asp:Button ID="btnConfirmar" runat="server" Text="Confirmar" OnClick="btnConfirmar_Click" /></ItemTemplate></asp:TemplateField>
<asp:TemplateField /><asp:TemplateField /><asp:TemplateField /><asp:TemplateField />
</Columns>
</asp:GridView>
</form>
</body>
</html>
