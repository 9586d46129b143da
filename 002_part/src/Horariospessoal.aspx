<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Horariospessoal.aspx.cs" Inherits="Horariospessoal" %>
<!DOCTYPE html>
<html>
<head><title>RVirtual - Horários do pessoal</title></head>
<body>
<form id="form1" runat="server">
<asp:CheckBox ID="ChkDia1" runat="server" Text="1" />
<asp:CheckBox ID="ChkDia2" runat="server" Text="2" />
<asp:CheckBox ID="ChkDia3" runat="server" Text="3" />
<asp:CheckBox ID="ChkDia4" runat="server" Text="4" />
<asp:CheckBox ID="ChkDia5" runat="server" Text="5" />
<asp:CheckBox ID="ChkDia6" runat="server" Text="6" />
<asp:CheckBox ID="ChkDia7" runat="server" Text="7" />
<asp:CheckBox ID="ChkDia8" runat="server" Text="8" />
<asp:CheckBox ID="ChkDia9" runat="server" Text="9" />
<asp:CheckBox ID="ChkDia10" runat="server" Text="10" />
<asp:CheckBox ID="ChkDia11" runat="server" Text="11" />
<asp:CheckBox ID="ChkDia12" runat="server" Text="12" />
<asp:CheckBox ID="ChkDia13" runat="server" Text="13" />
<asp:CheckBox ID="ChkDia14" runat="server" Text="14" />
<asp:CheckBox ID="ChkDia15" runat="server" Text="15" />
<asp:CheckBox ID="ChkDia16" runat="server" Text="16" />
<asp:CheckBox ID="ChkDia17" runat="server" Text="17" />
<asp:CheckBox ID="ChkDia18" runat="server" Text="18" />
<asp:CheckBox ID="ChkDia19" runat="server" Text="19" />
<asp:CheckBox ID="ChkDia20" runat="server" Text="20" />
<asp:CheckBox ID="ChkDia21" runat="server" Text="21" />
<asp:CheckBox ID="ChkDia22" runat="server" Text="22" />
<asp:CheckBox ID="ChkDia23" runat="server" Text="23" />
<asp:CheckBox ID="ChkDia24" runat="server" Text="24" />
<asp:CheckBox ID="ChkDia25" runat="server" Text="25" />
<asp:CheckBox ID="ChkDia26" runat="server" Text="26" />
<asp:CheckBox ID="ChkDia27" runat="server" Text="27" />
<asp:CheckBox ID="ChkDia28" runat="server" Text="28" />
<asp:CheckBox ID="ChkDia29" runat="server" Text="29" />
<asp:CheckBox ID="ChkDia30" runat="server" Text="30" />
<asp:CheckBox ID="ChkDia31" runat="server" Text="31" />
</form>
</body>
</html>
