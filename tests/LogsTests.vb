Imports ClosedXML.Excel
Imports Gizmox.WebGUI.Forms
Imports MembershipRolesProfiles.RGPD
Imports RGPD_UI
Imports Xunit

Public Class LogsTests
    Inherits UI

    ''' <summary>
    ''' Rui looked at Joana's data, then at Ana's.
    ''' </summary>
    Public Sub New()
        ' The access to Ana is a day later, so results ordered newest first list Ana before Joana.
        Save(Rui, Joana, New DateTime(2026, 3, 1, 10, 0, 0))
        Save(Rui, Ana, New DateTime(2026, 3, 2, 11, 30, 0))
    End Sub

    Private Function NewMain() As LogsMainViewer
        Dim main = Host(New LogsMainViewer With {.Dock = DockStyle.Fill})
        main.Populate(LogsFile)
        Return main
    End Function

    Private Shared Function Viewers(main As LogsMainViewer) As List(Of LogsViewer)
        Return Find(Of Panel)(main, "pnlContent").Controls.OfType(Of LogsViewer)().ToList()
    End Function

    Private Shared Function Grid(viewer As LogsViewer) As DataGridView
        Return Find(Of DataGridView)(viewer, "dg")
    End Function

    Private Shared Function BarSearch(main As LogsMainViewer, text As String, button As String) As LogsViewer
        ' The search bar group is made visible first, so its button clicks take effect in the
        ' test.
        Find(Of GroupBox)(main, "GroupBox1").Visible = True
        Find(Of TextBox)(main, "txtPesquisa").Text = text
        Click(main, button)
        Return Viewers(main).SingleOrDefault()
    End Function

    Private Shared Function OpenSearcher(main As LogsMainViewer) As LogsSearcher
        Click(main, "btnPesquisa")
        ' The searcher opens in its own shown form, and the test finds it there rather than inside
        ' the main viewer.
        Return Shown().SelectMany(Function(f) f.Controls.OfType(Of LogsSearcher)()).Single()
    End Function

    <Fact>
    Public Sub NovaPesquisa_ShowsTheAccessesFoundInThePopup()
        Dim main = NewMain()
        Dim searcher = OpenSearcher(main)
        ' Index 1 of RGPD_TipoPesquisa.AllAsList is Bi, which the logger matches by exact
        ' equality. 00000000 is Joana's Bi, as the titular label test further down shows.
        Find(Of ComboBox)(searcher, "cmbTipoPesquisa").SelectedIndex = 1
        Find(Of TextBox)(searcher, "txtPesquisa").Text = "00000000"
        Click(searcher, "btnPesquisar")

        ' The search is for accesses to a titular, so column 0 holds the user who looked.
        Assert.Equal("Rui Operador", Grid(Viewers(main).Single()).Rows.Cast(Of System.Windows.Forms.DataGridViewRow)().Single().Cells(0).Value)
        Assert.False(searcher.Visible)
        ' The popup is hidden after a search that finds results, and opening the search again
        ' gives back that same searcher.
        Assert.Same(searcher, OpenSearcher(main))
    End Sub

    <Fact>
    Public Sub NovaPesquisa_IgnoresABlankFilterAndStaysOpenWithoutResults()
        Dim main = NewMain()
        Dim searcher = OpenSearcher(main)
        Dim filter = Find(Of TextBox)(searcher, "txtPesquisa")
        filter.Text = "   "
        ' A filter that is only spaces is ignored, so no "no records" message is shown.
        PressEnter(filter)
        Assert.False(MessageShown("Não existem registos."))

        filter.Text = "Ninguém"
        PressEnter(filter)
        ' A filter that matches no one shows the message and leaves the popup open without adding
        ' a viewer.
        Assert.True(MessageShown("Não existem registos."))
        Assert.True(searcher.Visible)
        Assert.Empty(Viewers(main))
    End Sub

    <Fact>
    Public Sub Bar_StartsAFreshHistory()
        Dim main = NewMain()
        ' A name search is a case-insensitive substring match, so "rui" finds Rui Operador's two
        ' accesses.
        Dim porRui = BarSearch(main, "rui", "btnConsultasPor")
        Assert.Equal(2, Grid(porRui).Rows.Count)
        ' Following a name from the grid pushes a viewer onto the history, which makes Back
        ' appear.
        ClickCell(Grid(porRui), 0, 0)
        Assert.True(Find(Of Button)(main, "btnBack").Visible)

        Dim aJoana = BarSearch(main, "joana", "btnConsultasA")
        Assert.Equal("Rui Operador", Grid(aJoana).Rows(0).Cells(0).Value)
        ' A new search from the bar drops that history, so Back is hidden again.
        Assert.False(Find(Of Button)(main, "btnBack").Visible)
    End Sub

    <Fact>
    Public Sub Bar_BlankFilterDoesNothingAndNoResultsClearsTheHistory()
        Dim main = NewMain()
        BarSearch(main, "rui", "btnConsultasPor")
        ' A blank filter leaves the current results in place.
        Assert.NotNull(BarSearch(main, " ", "btnConsultasPor"))
        Assert.False(MessageShown("Não existem registos."))

        ' A search with no result removes the shown viewer as well as showing the message.
        Assert.Null(BarSearch(main, "Ninguém", "btnConsultasPor"))
        Assert.True(MessageShown("Não existem registos."))
    End Sub

    <Fact>
    Public Sub FollowAName_StacksThatPersonsLogsAndBackReturns()
        Dim main = NewMain()
        Dim aJoana = BarSearch(main, "Joana", "btnConsultasA")
        Dim back = Find(Of Button)(main, "btnBack")
        Assert.False(back.Visible)

        ClickCell(Grid(aJoana), 0, 0)
        Dim porRui = Viewers(main).Single()
        ' Rui's accesses come newest first, so Ana's row comes before Joana's.
        Assert.Equal({"Ana Silva", "Joana Exemplo Costa"}, Grid(porRui).Rows.Cast(Of System.Windows.Forms.DataGridViewRow)().Select(Function(r) r.Cells(0).Value))
        Assert.True(back.Visible)

        back.PerformClick()
        ' Back restores the earlier viewer instance itself, not a rebuilt copy.
        Assert.Same(aJoana, Viewers(main).Single())
        Assert.False(back.Visible)
    End Sub

    <Fact>
    Public Sub DetailsImage_OpensTheLogInVisualizarDetalhe()
        Dim aAna = BarSearch(NewMain(), "Ana", "btnConsultasA")
        ' Column 5 follows the five data columns (person, date/time, IP, module and view) and
        ' holds the details image.
        ClickCell(Grid(aAna), 5, 0)

        Dim detalhe = Shown().Single(Function(f) f.Text = "Visualizar detalhe").Controls.OfType(Of LogDetalhes)().Single()
        ' The date is shown day first, in the same format as the grid.
        Assert.Equal("02-03-2026 11:30:00", Find(Of TextBox)(detalhe, "txtData").Text)
        Assert.Equal("Rui Operador - Bi: 11111111", Find(Of TextBox)(detalhe, "txtUtilizador").Text)
        Assert.Equal("Ana Silva - Bi: 22222222", Find(Of TextBox)(detalhe, "txtTitulares").Text)
        Assert.Equal("Telefone", Find(Of TextBox)(detalhe, "txtDetalhes").Text)
    End Sub

    <Fact>
    Public Sub Export_SendsRegistosXlsxWithTheGridsRows()
        Dim porRui = BarSearch(NewMain(), "Rui", "btnConsultasPor")
        ' The stub's SendFile saves the workbook under its file name in the current directory,
        ' which is why the test can open Registos.xlsx from there.
        Click(porRui, "btCSV")

        Using book As New XLWorkbook("Registos.xlsx")
            Dim sheet = book.Worksheets.Single()
            Assert.Equal({"Titular dos dados", "Data|hora", "IP"}, {sheet.Cell(1, 1).GetString(), sheet.Cell(1, 2).GetString(), sheet.Cell(1, 3).GetString()})
            Assert.Equal({"Ana Silva", "Joana Exemplo Costa"}, {sheet.Cell(2, 1).GetString(), sheet.Cell(3, 1).GetString()})
            ' The last used row is 3: one header row plus one row for each of the two grid rows.
            Assert.Equal(3, sheet.LastRowUsed().RowNumber())
        End Using
    End Sub

    <Fact>
    Public Sub LogsSearcher_CallsBackWithTheKindOfQueryAndTheLogs()
        Dim result As List(Of RGPD_Log) = Nothing
        Dim tipo As RGPD_TipoConsulta
        Dim searcher = Host(New LogsSearcher())
        searcher.Populate(New RGPD_Logger(LogsFile), Sub(t, logs)
                                                         tipo = t
                                                         result = logs
                                                     End Sub)
        ' Choosing "consultas por" searches on the user side, and the callback receives
        ' PorUtilizador.
        Find(Of RadioButton)(searcher, "rbConsultasPor").Checked = True
        Find(Of TextBox)(searcher, "txtPesquisa").Text = "RUI"
        Click(searcher, "btnPesquisar")

        Assert.Equal(RGPD_TipoConsulta.PorUtilizador, tipo)
        ' "RUI" matches regardless of case. The logs arrive newest first, so Ana's log comes
        ' before Joana's.
        Assert.Equal({Ana.Id, Joana.Id}, result.Select(Function(l) l.GetFirstEntidadeTitular().Id))
    End Sub

    <Fact>
    Public Sub LogsViewer_ShowsATitularsLogs()
        Dim logs = New RGPD_Logger(LogsFile).GetLogs(RGPD_TipoConsulta.PorTitular, New List(Of Integer) From {Joana.Id})
        Dim viewer = Host(New LogsViewer())
        ' No follow-up callback is passed here, because this test only checks what the viewer
        ' shows.
        viewer.Populate(RGPD_TipoConsulta.PorTitular, logs, Nothing)

        ' For a titular query, the heading names the first titular by its ToSimpleString.
        Assert.Equal("Registo de acessos a dados do titular Joana Exemplo Costa - Bi: 00000000", Find(Of Label)(viewer, "Label1").Text)
        Dim row = Grid(viewer).Rows(0)
        Assert.Equal({"Utilizador", "Rui Operador", "01-03-2026 10:00:00", "127.0.0.1", "Clientes", "Contactos"},
                     {Grid(viewer).Columns(0).HeaderText, row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value, row.Cells(4).Value})
    End Sub

    <Fact>
    Public Sub LogsViewer_ForAUserNamesTheTitularsAndAsksForTheOtherSide()
        Dim asked As New List(Of Tuple(Of String, RGPD_TipoConsulta))
        Dim viewer = Host(New LogsViewer())
        viewer.Populate(RGPD_TipoConsulta.PorUtilizador, New RGPD_Logger(LogsFile).GetLogs(RGPD_TipoConsulta.PorUtilizador, New List(Of Integer) From {Rui.Id}),
                        Sub(e, t) asked.Add(Tuple.Create(e.Nome, t)))
        ' A header click arrives as a cell click with row -1 and must not trigger a follow-up.
        ClickHeader(Grid(viewer), 0)
        ' Row 1 is the older access, so following its name asks for Joana's logs on the other
        ' side, PorTitular.
        ClickCell(Grid(viewer), 0, 1)

        Assert.Equal("Registo de acessos a dados pelo utilizador Rui Operador - Bi: 11111111", Find(Of Label)(viewer, "Label1").Text)
        Assert.Equal("Titular dos dados", Grid(viewer).Columns(0).HeaderText)
        Assert.Equal({Tuple.Create("Joana Exemplo Costa", RGPD_TipoConsulta.PorTitular)}, asked)
    End Sub

    <Fact>
    Public Sub StylesDefault_GivesTheSharedLook()
        Dim popup As New Form
        Dim grid As New DataGridView
        Dim button As New Button
        Dim radio As New RadioButton
        Dim text As New TextBox
        Dim label As New Label
        Dim combo As New ComboBox
        StylesDefault.SetPopupStyle(popup)
        StylesDefault.SetDataGridViewStyle(grid)
        StylesDefault.SetButtonStyle(button)
        StylesDefault.SetRadioButtonStyle(radio)
        StylesDefault.SetTextBoxStyle(text)
        StylesDefault.SetLabelStyle(label)
        StylesDefault.SetComboBoxStyle(combo)

        Assert.Equal(System.Windows.Forms.FormBorderStyle.FixedToolWindow, popup.FormBorderStyle)
        Assert.False(grid.AllowUserToAddRows OrElse grid.RowHeadersVisible)
        Assert.Equal("", grid.RowsDefaultCellStyle.NullValue)
        Assert.Equal({"Arial", "Trebuchet MS", "Tahoma", "Trebuchet MS", "Tahoma"}, {button.Font.OriginalFontName, radio.Font.OriginalFontName, text.Font.OriginalFontName, label.Font.OriginalFontName, combo.Font.OriginalFontName})
        Assert.Equal(System.Drawing.ContentAlignment.MiddleRight, label.TextAlign)
        Assert.Equal(System.Windows.Forms.BorderStyle.FixedSingle, text.BorderStyle)
    End Sub
End Class
