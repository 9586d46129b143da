Partial Public Class LoginPage
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Page fields are rebuilt on every request; only the session carries the employee between
    ''' requests.
    ''' </summary>
    Private login As New RVirtual.Classes.login
    Private permissoes As New RVirtual.Classes.Permissoes

    Protected Sub btnEntrar_Click(sender As Object, e As EventArgs) Handles btnEntrar.Click
        Try
            login.getLogin(txtNumero.Text)
            permissoes.Login = Me.login
            ' With "" and no number in the session, or with an unknown number, Executar is False
            ' and the message is shown.
            If permissoes.Executar Then
                ' The redirect leaves the thread running, so the Catch below is not reached.
                AbrePagina("reporteobras.aspx")
            Else
                lblMsg.ForeColor = System.Drawing.Color.Red
                lblMsg.Text = "Número de empregado inválido."
                lblMsg.Visible = True
            End If
        Catch excep As Exception
            lblMsg.ForeColor = System.Drawing.Color.Red
            lblMsg.Text = "Erro: " & excep.Message
            lblMsg.Visible = True
        End Try
    End Sub
End Class
