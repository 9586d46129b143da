Namespace RVirtual

    Public Module FuncoesWeb
        ' The field's value in the first row that condicao selects; valorPorDefeito where there is none or it is null.
        Public Function LerCampoTabela(tabela As String, campo As String, condicao As String, valorPorDefeito As Object) As Object
            Dim t = LigacaoFastOLEDB.FastExecReader("SELECT " & campo & " FROM " & tabela & " WHERE " & condicao)
            If t.Rows.Count = 0 OrElse IsDBNull(t.Rows(0)(0)) Then Return valorPorDefeito
            Return t.Rows(0)(0)
        End Function

        ' Does not end the thread: the callers' Try/Catch would show the abort as an error.
        Public Sub AbrePagina(url As String)
            HttpContext.Current.Response.Redirect(url, False)
        End Sub

        ' Closes the employee's entries still open that began before dataHoraInicio.
        Public Sub EncerrarObraAnterior(numeroEmpregado As Long, dataHoraInicio As Date)
            LigacaoFastOLEDB.FastExecNonQuery("UPDATE PontoObras SET DataHoraFim = ?, DataHoraFimOriginal = ?" &
                " WHERE NumeroEmpregado = ? AND DataHoraFim Is Null AND DataHoraInicio < ?",
                dataHoraInicio, dataHoraInicio, numeroEmpregado, dataHoraInicio)
        End Sub
    End Module
End Namespace
