Option Strict On
Option Explicit On

Partial Public Class ReporteObras

    '''<summary>
    '''Controlo Label5.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do ficheiro do designer a um ficheiro code-behind.
    '''</remarks>
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblMsg.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do ficheiro do designer a um ficheiro code-behind.
    '''</remarks>
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo grdDados.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do ficheiro do designer a um ficheiro code-behind.
    '''</remarks>
    Protected WithEvents grdDados As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Controlo form1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do ficheiro do designer a um ficheiro code-behind.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Propriedade Profile.
    '''</summary>
    '''<remarks>
    '''Propriedade gerada automaticamente.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''Propriedade ApplicationInstance.
    '''</summary>
    '''<remarks>
    '''Propriedade gerada automaticamente.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
