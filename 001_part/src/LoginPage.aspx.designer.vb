Option Strict On
Option Explicit On

Partial Public Class LoginPage
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents txtNumero As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnEntrar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label
End Class
