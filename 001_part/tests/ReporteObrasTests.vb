' Drives the program that ./rv start serves, as a browser does, and reads its database.
Public Class ReporteObrasTests
    ''' <summary>
    ''' Redirects are not followed so tests can read the Location header, and the handler's default
    ''' cookie store keeps the ASP.NET session across calls.
    ''' </summary>
    Private ReadOnly cliente As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {
        .BaseAddress = New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/")}
    ''' <summary>
    ''' The last response body; a post-back reads its hidden fields from here, so it needs a GET or
    ''' post of that page first.
    ''' </summary>
    Private pagina As String

    ' A GET, or with campos (name, value, ...) a post-back of the last page with its hidden fields.
    Private Function Abrir(url As String, ParamArray campos() As String) As HttpResponseMessage
        Dim resposta As HttpResponseMessage
        If campos.Length = 0 Then
            resposta = cliente.GetAsync(url).Result
        Else
            ' Matches hidden inputs written as type, name, id, value in that order and
            ' HTML-decodes their values; two inputs with one name would make ToDictionary throw.
            Dim valores = Regex.Matches(pagina, "type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""").Cast(Of Match).
                ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
            ' campos are name/value pairs: ("txtNumero", "1", "btnEntrar", "Entrar") gives i = 0
            ' and 2; an odd count throws on campos(i + 1).
            For i = 0 To campos.Length - 1 Step 2
                valores(campos(i)) = campos(i + 1)
            Next
            resposta = cliente.PostAsync(url, New FormUrlEncodedContent(valores)).Result
        End If
        pagina = resposta.Content.ReadAsStringAsync().Result
        Return resposta
    End Function

    Private Function Entrar(numero As String) As HttpResponseMessage
        ' The GET supplies the hidden fields the post below must send back.
        Abrir("LoginPage.aspx")
        ' Posting the button's name and value is what makes the server raise btnEntrar.Click.
        Return Abrir("LoginPage.aspx", "txtNumero", numero, "btnEntrar", "Entrar")
    End Function

    Private Sub AbrirGrelha(numero As String)
        Entrar(numero)
        Abrir("reporteobras.aspx")
    End Sub

    ' Confirmar on the grid's first row with that phase chosen.
    Private Function Confirmar(fase As String) As HttpResponseMessage
        Return Abrir("reporteobras.aspx", "grdDados$ctl02$dropFases", fase, "grdDados$ctl02$btnConfirmar", "Confirmar")
    End Function

    Private Shared Function Sql(texto As String, ParamArray valores() As Object) As DataTable
        ' Climbs four folders from the test output to src/App_Data; each call opens its own
        ' connection, so every statement stands alone.
        Using ligacao As New SqliteConnection("Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/RVirtual.db"))
            ligacao.Open()
            Dim comando = ligacao.CreateCommand()
            comando.CommandText = texto
            For Each valor In valores
                comando.Parameters.Add(New SqliteParameter With {.Value = valor})
            Next
            Dim t As New DataTable
            ' Load also serves DELETE, INSERT and UPDATE, which give an empty table.
            t.Load(comando.ExecuteReader())
            Return t
        End Using
    End Function

    Private Shared Function EntradasDoEmpregado2() As DataRowCollection
        ' Ordered by start, so row 0 is the older entry.
        Return Sql("SELECT OrdemTrabalho, Fase, DataHoraInicio, DataHoraFim FROM PontoObras WHERE NumeroEmpregado = 2 ORDER BY DataHoraInicio").Rows
    End Function

    Private Shared Sub AbrirEntradaDoEmpregado2(ordemTrabalho As Integer, fase As Integer, inicio As Date)
        ' Leaves employee 2 with exactly one entry, open because DataHoraFim is not given.
        Sql("DELETE FROM PontoObras WHERE NumeroEmpregado = 2")
        Sql("INSERT INTO PontoObras (Emissor, OrdemTrabalho, Oficina, Fase, NumeroEmpregado, DataHoraInicio) VALUES (5, ?, 'SERR', ?, 2, ?)", ordemTrabalho, fase, inicio)
    End Sub

    <Fact>
    Public Sub EntraComUmNumeroDoPessoal()
        ' A fresh session with "" and the unknown 999 both give a 200 page with the message
        ' instead of a redirect.
        For Each numero In {"", "999"}
            Assert.Equal(HttpStatusCode.OK, Entrar(numero).StatusCode)
            Assert.Contains("Número de empregado inválido.", pagina)
        Next
        Assert.Equal("/reporteobras.aspx", Entrar("1").Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SemNinguemNaSessaoVaiParaOLogin()
        ' A client with no session is sent to the login page.
        Dim destino = Abrir("reporteobras.aspx").Headers.Location.OriginalString
        Assert.Equal("/loginpage.aspx", destino)
        Abrir(destino)
        Assert.Contains("btnEntrar", pagina)
    End Sub

    <Fact>
    Public Sub GrelhaListaAsObrasDoEmpregadoOuAsAbertas()
        AbrirGrelha("1")
        Assert.Contains("<td> 5 - Sede</td><td>101</td><td>Port&#227;o da f&#225;brica</td><td>SERR</td><td>Serralharia</td>", pagina)
        ' A grid row starts within the current hour.
        Assert.Contains("<td>" & Format(Now, "dd-MM-yyyy HH:"), pagina)
        Assert.Contains("<td>102</td>", pagina)
        ' A pager link shows employee 1's orders need more than one page.
        Assert.Contains("Page$2", pagina)
        ' Employee 2 has no PessoalObras: the work orders with Situacao <= 1, which fit on one page.
        AbrirGrelha("2")
        Assert.Contains("<td>101</td>", pagina)
        Assert.Contains("<td>102</td>", pagina)
        Assert.DoesNotContain("Page$2", pagina)
    End Sub

    <Fact>
    Public Sub PaginaSeguinte()
        AbrirGrelha("1")
        ' Posts what the pager link's script would, asking the grid for page 2.
        Abrir("reporteobras.aspx", "__EVENTTARGET", "grdDados", "__EVENTARGUMENT", "Page$2")
        Assert.Contains("<td>103</td>", pagina)
        Assert.DoesNotContain("<td>101</td>", pagina)
    End Sub

    <Fact>
    Public Sub FasesOrdenadasSobAFasePai()
        AbrirGrelha("1")
        ' Takes the first three single-digit options; 3 listed between 1 and 2 shows a child phase
        ' placed under its parent.
        Dim fases = Regex.Matches(pagina, "<option value=""\d"">([^<]+)</option>").Cast(Of Match).Take(3).Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"1-Corte", "3-Corte a laser", "2-Soldadura"}, fases)
    End Sub

    <Fact>
    Public Sub ConfirmarAbreUmaEntradaEFechaAAnterior()
        AbrirEntradaDoEmpregado2(102, 2, Now.AddDays(-1))
        AbrirGrelha("2")
        Dim grelha = pagina
        ' The grid's first date, to the minute, is expected to be the new entry's start.
        Dim inicio = Date.ParseExact(Regex.Match(pagina, "\d\d-\d\d-\d{4} \d\d:\d\d").Value, "dd-MM-yyyy HH:mm", Nothing)
        ' A successful confirmation redirects to the login page.
        Assert.Equal("/LoginPage.aspx", Confirmar("3").Headers.Location.OriginalString)
        Dim entradas = EntradasDoEmpregado2()
        Assert.Equal(2, entradas.Count)
        ' The older entry is closed at exactly the new entry's start.
        Assert.Equal(inicio, entradas(0)("DataHoraFim"))
        Assert.Equal({101L, 3L, inicio, DBNull.Value}, entradas(1).ItemArray)
        ' Confirming again within the same minute adds no second entry.
        pagina = grelha
        Assert.Equal("/LoginPage.aspx", Confirmar("3").Headers.Location.OriginalString)
        Assert.Equal(2, EntradasDoEmpregado2().Count)
    End Sub

    <Fact>
    Public Sub ConfirmarGuardaUmEmissorDeDoisDigitos()
        Sql("DELETE FROM PontoObras WHERE NumeroEmpregado = 2")
        Sql("INSERT INTO PlaneamentoObrasEmissores VALUES (12, 'Norte')")
        Sql("INSERT INTO Obras VALUES (12, 201, 'SERR', 'Telheiro', 0)")
        ' Links employee 2 to the new order only, so it is the grid's first row.
        Sql("INSERT INTO PessoalObras VALUES (2, 12, 201, 'SERR')")
        Try
            AbrirGrelha("2")
            Confirmar("1")
            Assert.Equal({12L, 201L}, Sql("SELECT Emissor, OrdemTrabalho FROM PontoObras WHERE NumeroEmpregado = 2").Rows(0).ItemArray)
        Finally
            Sql("DELETE FROM PessoalObras WHERE Emissor = 12")
            Sql("DELETE FROM Obras WHERE Emissor = 12")
            Sql("DELETE FROM PlaneamentoObrasEmissores WHERE Emissor = 12")
        End Try
    End Sub

    <Fact>
    Public Sub AMesmaObraEFaseJaAbertaHojeDaUmaMensagem()
        ' An entry already open today for the grid's first order, 101, and phase 3.
        AbrirEntradaDoEmpregado2(101, 3, Today)
        AbrirGrelha("2")
        ' A 200 rather than a redirect means the confirmation was refused.
        Assert.Equal(HttpStatusCode.OK, Confirmar("3").StatusCode)
        Assert.Contains("Já se encontra a trabalhar nesta Obra. Indicar outra obra ou tarefa.", pagina)
        Assert.Equal(1, EntradasDoEmpregado2().Count)
    End Sub

    <Fact>
    Public Sub SemObrasDaUmaMensagem()
        ' Raising every Situacao past 1 leaves no order to list; Finally subtracts the 10 back.
        Sql("UPDATE Obras SET Situacao = Situacao + 10")
        Try
            AbrirGrelha("2")
            Assert.Contains("(Não existem Ordens de Trabalho configuradas)", pagina)
        Finally
            Sql("UPDATE Obras SET Situacao = Situacao - 10")
        End Try
    End Sub
End Class
