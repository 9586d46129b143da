Namespace RVirtual.Classes

    ''' <summary>
    ''' Holds the employee number for one request only; a new instance starts with Nothing until
    ''' getLogin fills it from the session.
    ''' </summary>
    Public Class login
        Public NumeroEmpregado As Object

        ' With a number, signs that employee in when Pessoal holds it, else nobody; with "", takes the session's.
        Public Sub getLogin(numero As String)
            If numero <> "" Then
                Dim t = Empregado(numero)
                ' The number stored is the Pessoal column's value, not the typed text, and an
                ' unknown number clears the session, signing out whoever was in it.
                HttpContext.Current.Session("NumeroEmpregado") = If(t.Rows.Count = 0, Nothing, t.Rows(0)("NumeroEmpregado"))
            End If
            NumeroEmpregado = HttpContext.Current.Session("NumeroEmpregado")
        End Sub

        Friend Function Empregado(numero As Object) As DataTable
            Return LigacaoFastOLEDB.FastExecReader("SELECT NumeroEmpregado FROM Pessoal WHERE NumeroEmpregado = ?", numero)
        End Function
    End Class

    Public Class Permissoes
        Public Login As login

        Public ReadOnly Property Executar As Boolean
            Get
                ' Pessoal is queried again on every read, so an employee removed after signing in
                ' fails here; the short-circuit skips the query when no number is held.
                Return Login IsNot Nothing AndAlso Login.NumeroEmpregado IsNot Nothing AndAlso Login.Empregado(Login.NumeroEmpregado).Rows.Count > 0
            End Get
        End Property
    End Class
End Namespace
