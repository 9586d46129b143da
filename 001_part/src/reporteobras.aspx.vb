Imports RVirtual.FuncoesWeb
Imports RVirtual.Classes
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports RVirtual.DAL.sqlClient
Imports RVirtual.DAL.OLEDB
Imports System.Web

Partial Public Class ReporteObras
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Loaded by getLogin("") in Page_Load and assigned to permissoes.Login there, so
    ''' permissoes.Executar is read only after the login for the current request is set.
    ''' </summary>
    Private login As RVirtual.Classes.login = New RVirtual.Classes.login
    Private permissoes As New RVirtual.Classes.Permissoes

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim l As New LigacaoOLEDB
            login.getLogin("")
            permissoes.Login = Me.login
            If Not Page.IsPostBack Then
                ' This runs only on the first request. A user without Executar is sent to the
                ' login page. Otherwise the grid page size is read from the LinhasPagina field of
                ' menu option 407, with "10" as the last argument, and the grid is loaded.
                ' Postbacks skip this block and rely on the event handlers.
                If permissoes.Executar Then
                    Me.grdDados.PageSize = CInt(LerCampoTabela("FixaOpcoesMenus", "LinhasPagina", "OpcaoMenu=407", "10"))
                    CarregaGrelha()
                Else
                    AbrePagina("loginpage.aspx")
                End If
            End If
        Catch excep As Exception
            ' Any failure during load is shown in red in lblMsg instead of propagating.
            lblMsg.ForeColor = System.Drawing.Color.Red
            lblMsg.Text = "Erro: " & excep.Message
            lblMsg.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Binds the grid to the work orders linked to the session employee through PessoalObras. Every
    ''' row gets Inicio set to the database's current time as dd-MM-yyyy HH:mm, and btnConfirmar
    ''' later reads that text back from cell 8 as the start time.
    ''' </summary>
    Private Sub CarregaGrelha()
        Dim l As New LigacaoOLEDB
        Dim t As System.Data.DataTable = New DataTable
        Dim linha As Integer
        Dim sqlText As String
        lblMsg.Visible = False
        Try
            ' linha records the step being run, and the catch block reports it. For example, a
            ' failure inside the first Fill reports 2, and one inside the fallback Fill reports 4.
            linha = 1
            sqlText = "SELECT PessoalObras.NumeroEmpregado, Obras.Emissor, Str(Obras.Emissor) " &
                " & ' - ' & PlaneamentoObrasEmissores.Identificador As Identificador, Obras.OrdemTrabalho, Obras.Descricao As DescOT, Obras.Oficina, " &
                "Oficinas.Descricao As DescOficina, Format(now(),'dd-MM-yyyy HH:mm') As Inicio " &
                "FROM (Obras INNER JOIN (PlaneamentoObrasEmissores INNER JOIN PessoalObras ON PlaneamentoObrasEmissores.Emissor = PessoalObras.Emissor) ON (Obras.Oficina = PessoalObras.Oficina) " &
                "AND (Obras.OrdemTrabalho = PessoalObras.OrdemTrabalho) AND (Obras.Emissor = PessoalObras.Emissor)) INNER JOIN Oficinas ON PessoalObras.Oficina = Oficinas.Oficina " &
                "Where PessoalObras.NumeroEmpregado = " & HttpContext.Current.Session.Item("NumeroEmpregado")
            l.DataAdapter.SelectCommand.CommandText = sqlText
            linha = 2
            l.DataAdapter.Fill(t)
            linha = 3
            ' When the employee has no assigned orders, the fallback lists every order with
            ' Situacao at most 1. It injects the employee number as a constant NumeroEmpregado
            ' column so the columns match the first query. It fills the same, still empty, table.
            If t.Rows.Count = 0 Then
                sqlText = "SELECT " & HttpContext.Current.Session.Item("NumeroEmpregado") & " As NumeroEmpregado, Obras.Emissor, Str(Obras.Emissor)  " &
                    "& ' - ' & PlaneamentoObrasEmissores.Identificador As Identificador," &
                    " Obras.OrdemTrabalho, Obras.Descricao As DescOT, Obras.Oficina, Oficinas.Descricao As DescOficina, Format(now(),'dd-MM-yyyy HH:mm') As Inicio" &
                    " FROM (Obras INNER JOIN PlaneamentoObrasEmissores ON Obras.Emissor = PlaneamentoObrasEmissores.Emissor) INNER JOIN Oficinas ON Obras.Oficina = Oficinas.Oficina" &
                    " WHERE Obras.Situacao<=1"
                l.DataAdapter.SelectCommand.CommandText = sqlText
                linha = 4
                l.DataAdapter.Fill(t)
                linha = 5
            End If
            linha = 6
            grdDados.DataSource = t
            linha = 7
            grdDados.DataBind()
            ' The first two grid columns are hidden only after DataBind. btnConfirmar reads its
            ' values from cell index 2 onward.
            grdDados.Columns(0).Visible = False
            grdDados.Columns(1).Visible = False
            linha = 8
            ' The blue notice, padded down with line breaks, appears only when both queries
            ' returned no rows.
            If t.Rows.Count = 0 Then
                lblMsg.ForeColor = System.Drawing.Color.Blue
                lblMsg.Text = "<br><br><br><br><br><br><br>(Não existem Ordens de Trabalho configuradas)"
                lblMsg.Visible = True
            Else
                lblMsg.Visible = False
            End If
        Catch excep As Exception
            lblMsg.ForeColor = System.Drawing.Color.Red
            lblMsg.Text = "CarregaGrelha(Linha " & Str(linha) & ") Erro: " & excep.Message
            lblMsg.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' The data source is assigned in code, so paging has to set the new index and rerun both
    ''' queries itself.
    ''' </summary>
    Protected Sub grdDados_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grdDados.PageIndexChanging
        grdDados.PageIndex = e.NewPageIndex
        CarregaGrelha()
    End Sub

    Protected Sub grdDados_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grdDados.RowDataBound

        Try
            ' Cell 13 is hidden in every row type except the pager row, whose cells do not follow
            ' the column layout.
            If Not e.Row.RowType = DataControlRowType.Pager Then
                e.Row.Cells(13).Visible = False
            End If
        Catch excep As Exception
            lblMsg.ForeColor = System.Drawing.Color.Red
            lblMsg.Text = "Erro: " & excep.Message
            lblMsg.Visible = True
        End Try
    End Sub

    Protected Sub dropFases_Load(sender As Object, e As EventArgs)
        Dim t As New DataTable
        Dim linha As Integer
        Dim sqlText As String
        ' The dropdown sits in a cell inside a GridViewRow, so two parent steps reach the row.
        Dim row As GridViewRow = sender.parent.parent
        If row.Cells(0).Text <> "" Then
        End If
        ' The query runs only while the list is empty, so a list that already holds items is
        ' neither reloaded nor given duplicate entries.
        If (CType(sender, DropDownList).Items.Count = 0) Then
            ' The sort key starts with 1000 plus the parent phase, or plus the phase itself when
            ' it has none, so children share their parent's prefix. The offset gives small numbers
            ' equal width, so 5 becomes 1005 and 12 becomes 1012, which keeps numeric order.
            sqlText = "SELECT Fases.Fase, Fases.DescricaoFase As Descricao" &
                " FROM Fases" &
                " Where Not Fases.DescricaoFase Is Null" &
                " Order By str(1000 + iif(Fases.FasePai Is Null, Fases.Fase, Fases.FasePai)) & Fases.Fase"
            t = RVirtual.DAL.OLEDB.LigacaoFastOLEDB.FastExecReader(sqlText)
            For linha = 0 To t.Rows.Count - 1
                ' Each item's text is the phase number, a dash and at most 40 characters of the
                ' description. Its value is the phase number alone.
                CType(sender, DropDownList).Items.Add(New ListItem(t.Rows(linha)("Fase") & "-" & Left(CType(t.Rows(linha)("Descricao"), String), 40), CType(t.Rows(linha)("Fase"), String)))
            Next
        End If
    End Sub

    Protected Sub dropFases_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim row As GridViewRow = sender.parent.parent
    End Sub


    ''' <summary>
    ''' Registers the employee's start on the clicked row's order, reading the issuer from cell 2,
    ''' the order from cell 3, the workshop from cell 5, the phase from cell 7's dropdown and the
    ''' start from cell 8. Before inserting, it finds the newest open PontoObras record, meaning one
    ''' with a null DataHoraFim, that starts at or before that time.
    ''' </summary>
    Protected Sub btnConfirmar_Click(sender As Object, e As EventArgs)
        Dim t As System.Data.DataTable = New DataTable
        Dim sqlText As String
        Dim row As GridViewRow = sender.parent.parent
        Dim registarPonto As Boolean
        Dim Emissor As Integer
        Dim numeroEmpregado As Long
        Dim OrdemTrabalho As Long
        Dim Oficina As String
        Dim Fase As Integer
        Dim DataHoraInicio As Date
        numeroEmpregado = HttpContext.Current.Session.Item("NumeroEmpregado")
        Emissor = Val(row.Cells(2).Text)
        OrdemTrabalho = row.Cells(3).Text
        Oficina = row.Cells(5).Text
        Fase = CType(row.Cells(7).FindControl("dropFases"), DropDownList).SelectedValue
        DataHoraInicio = row.Cells(8).Text

        registarPonto = True
        'Verificar se há uma obra aberta
        sqlText = "SELECT Top 1 PontoObras.Emissor, PontoObras.OrdemTrabalho, PontoObras.Oficina, PontoObras.Fase, PontoObras.NumeroEmpregado," & _
                  " PontoObras.Data, PontoObras.DataHoraInicio, PontoObras.NumeroHoras, PontoObras.DataHoraIniOriginal, PontoObras.DataHoraFimOriginal, PontoObras.NumHoras" & _
                  " FROM PontoObras" & _
                  " WHERE PontoObras.NumeroEmpregado = " & numeroEmpregado &
                  " And PontoObras.DataHoraInicio <= #" & Format(DataHoraInicio, "yyyy-MM-dd HH:mm") & "#" &
                  " And PontoObras.DataHoraFim Is Null" &
                  " Order By PontoObras.DataHoraInicio DESC"
        t = RVirtual.DAL.OLEDB.LigacaoFastOLEDB.FastExecReader(sqlText)
        If t.Rows.Count <> 0 Then
            ' An open record that started in the same minute is treated as a repeated submit, so
            ' nothing is inserted and the page is left. One from the same calendar day with the
            ' same issuer, order, workshop and phase blocks the insert with a notice. DateDiff "d"
            ' counts date boundaries, so less than 1 means the same day.
            If DateDiff("n", t.Rows(0)("DataHoraInicio"), DataHoraInicio) = 0 Then
                registarPonto = False
                terminar(sender, e)
            Else
                If DateDiff("d", t.Rows(0)("DataHoraInicio"), DataHoraInicio) < 1 Then
                    If t.Rows(0)("Emissor") = Emissor And t.Rows(0)("OrdemTrabalho") = OrdemTrabalho And t.Rows(0)("Oficina") = Oficina And t.Rows(0)("Fase") = Fase Then
                        lblMsg.ForeColor = System.Drawing.Color.Blue
                        lblMsg.Text = "Já se encontra a trabalhar nesta Obra. Indicar outra obra ou tarefa."
                        lblMsg.Visible = True
                        registarPonto = False
                    End If
                End If
            End If
        End If
        If registarPonto Then
            ' Data stores only the date. DataHoraInicio and DataHoraIniOriginal get the same full
            ' timestamp, and CodigoExtra gets 0. Quotes in Oficina are doubled because it is the
            ' only text value.
            sqlText = "Insert Into PontoObras(Emissor, OrdemTrabalho, Oficina, Fase, NumeroEmpregado, Data," &
                      "DataHoraInicio, DataHoraIniOriginal, CodigoExtra)" &
                      " Values(" & Emissor &
                      "," & OrdemTrabalho &
                      ", '" & Replace(Oficina, "'", "''") &
                      "', " & Fase &
                      ", " & numeroEmpregado &
                      ",'" & Format(DataHoraInicio, "yyyy-MM-dd") & "','" & Format(DataHoraInicio, "yyyy-MM-dd HH:mm:ss") & "','" & Format(DataHoraInicio, "yyyy-MM-dd HH:mm:ss") & "', 0)"

            RVirtual.DAL.OLEDB.LigacaoFastOLEDB.FastExecNonQuery(sqlText)
            ' The new record is inserted first, then EncerrarObraAnterior receives the same
            ' employee and start time, and only after that is the page left.
            EncerrarObraAnterior(numeroEmpregado, DataHoraInicio)
            terminar(sender, e)

        End If

    End Sub

    ''' <summary>
    ''' The arguments are ignored. The event-handler signature lets btnConfirmar pass its own sender
    ''' and e straight through before redirecting to the login page one folder up.
    ''' </summary>
    Protected Sub terminar(sender As Object, e As EventArgs)
        AbrePagina("../LoginPage.aspx")
    End Sub
End Class
