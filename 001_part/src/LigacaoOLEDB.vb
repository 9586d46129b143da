Namespace RVirtual.DAL.OLEDB

    ' The connection string "RVirtual" of web.config, opened through the factory of its providerName.
    Public Class LigacaoOLEDB
        ''' <summary>
        ''' The adapter's SelectCommand carries the one connection each instance owns; the
        ''' constructor never opens it.
        ''' </summary>
        Public ReadOnly DataAdapter As DbDataAdapter

        Public Sub New()
            ' Without a "RVirtual" entry this is Nothing and the next line throws
            ' NullReferenceException.
            Dim definicao = ConfigurationManager.ConnectionStrings("RVirtual")
            Dim fabrica = DbProviderFactories.GetFactory(definicao.ProviderName)
            DataAdapter = fabrica.CreateDataAdapter()
            DataAdapter.SelectCommand = fabrica.CreateCommand()
            DataAdapter.SelectCommand.Connection = fabrica.CreateConnection()
            DataAdapter.SelectCommand.Connection.ConnectionString = definicao.ConnectionString
        End Sub

        ' The values are bound in order to the ? placeholders of sql.
        Friend Function Comando(sql As String, valores() As Object) As DbCommand
            ' The same SelectCommand is reused, so a second call on one instance adds its values
            ' to parameters already bound; both callers below take a fresh instance per statement.
            Dim c = DataAdapter.SelectCommand
            c.CommandText = sql
            For Each valor In valores
                Dim parametro = c.CreateParameter()
                parametro.Value = valor
                c.Parameters.Add(parametro)
            Next
            Return c
        End Function
    End Class

    Public Class LigacaoFastOLEDB
        Public Shared Function FastExecReader(sql As String, ParamArray valores() As Object) As DataTable
            Dim l As New LigacaoOLEDB
            Dim t As New DataTable
            l.Comando(sql, valores)
            ' Fill opens the closed connection itself and closes it again after reading, so no
            ' Using is needed here.
            l.DataAdapter.Fill(t)
            Return t
        End Function

        Public Shared Sub FastExecNonQuery(sql As String, ParamArray valores() As Object)
            Dim c = New LigacaoOLEDB().Comando(sql, valores)
            ' Using disposes the connection even when ExecuteNonQuery throws.
            Using c.Connection
                c.Connection.Open()
                c.ExecuteNonQuery()
            End Using
        End Sub
    End Class
End Namespace
