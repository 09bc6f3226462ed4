' Shows a list of RGPD_Log entries in a grid, one row per log, and lets the user switch to a
' related query. Populate must be called first. It stores the query type, which decides whether
' the name column shows the accessing user or the first data subject, and it titles the label from
' the first log. Each row's Tag keeps its log: a click on a name calls the caller's callback with
' the other entity and the opposite query type, and a click on the details column opens a modal
' LogDetalhes window. The export button turns the grid into an xlsx download.
Imports MilaLia.Core.Shared
Imports MembershipRolesProfiles.RGPD
Imports Gizmox.WebGUI.Common
Imports Gizmox.WebGUI.Forms

Public Class LogsViewer
    Inherits MilaLia.Core.Web.UserControlBase

    ''' <summary>
    ''' Set by Populate before Fill runs, and read by Fill and the click handler to choose which
    ''' side of each log the name column uses.
    ''' </summary>
    Private _tipoConsulta As RGPD_TipoConsulta
    Private _logs As List(Of RGPD_Log) = New List(Of RGPD_Log)
    ''' <summary>
    ''' Stored only when logs is non-empty, so with no logs a click on a name does nothing.
    ''' </summary>
    Private _onSearchEntidade As Action(Of RGPD_LOG_Entidade, RGPD_TipoConsulta)

    Private Sub LogsViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StylesDefault.SetDataGridViewStyle(Me.dg)
        StylesDefault.SetButtonStyle(Me.btCSV)
        Me.dg.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Public Sub Populate(tipoConsulta As RGPD_TipoConsulta, logs As List(Of RGPD_Log), onSearchEntidade As Action(Of RGPD_LOG_Entidade, RGPD_TipoConsulta))

        Me._tipoConsulta = tipoConsulta

        Me.colDetalhes.Image = MyResources.GetImage(MyResources.VisualizarFileName)

        ' Fill runs after _tipoConsulta is set because it chooses each row's name from it.
        Fill(logs)

        ' With no logs, the label and the name column header keep their previous values.
        If logs IsNot Nothing AndAlso logs.Any() Then
            Me._onSearchEntidade = onSearchEntidade
            Dim e As RGPD_LOG_Entidade
            Dim txt As String = ""
            If tipoConsulta = RGPD_TipoConsulta.PorTitular Then
                ' The label names the entity from the first log only.
                e = logs.First.GetFirstEntidadeTitular
                txt = "Registo de acessos a dados do titular "
                colNome.HeaderText = "Utilizador"
            Else
                e = logs.First.EntidadeUtilizador
                txt = "Registo de acessos a dados pelo utilizador "
                colNome.HeaderText = "Titular dos dados"
            End If

            ' If the entity is Nothing, the label shows only the prefix text.
            Dim nome As String = If(e IsNot Nothing, e.ToSimpleString, "")
            Me.Label1.Text = txt & nome
        End If

    End Sub

    Private Sub Fill(logs As List(Of RGPD_Log))
        Me._logs = logs
        Me.dg.Rows.Clear()
        Me.dg.ClearSelection()

        Dim export As New List(Of String)
        For Each l As RGPD_Log In logs
            ' For PorTitular the row shows who accessed the data; otherwise it shows the log's
            ' first data subject.
            Dim n As String = If(Me._tipoConsulta = RGPD_TipoConsulta.PorTitular, l.EntidadeUtilizador.Nome, l.GetFirstEntidadeTitular.Nome)
            Dim i As Integer = Me.dg.Rows.Add(
                n,
                l.Data.ToString("dd-MM-yyyy HH:mm:ss"),
                l.IP,
                l.Modulo,
                l.Vista
            )
            Dim values As New List(Of String) From {
                n,
                l.Data.ToString("dd-MM-yyyy HH:mm:ss"),
                l.IP,
                l.Modulo,
                l.Vista
            }
            ' Each log becomes one line, for example "name; dd-MM-yyyy HH:mm:ss; IP; Modulo;
            ' Vista".
            export.Add(String.Join("; ", values))
            ' The click handler reads the log back from this Tag.
            Me.dg.Rows.Item(i).Tag = l
        Next

        ' The grid's Tag holds all row lines joined by newlines.
        Me.dg.Tag = String.Join(Environment.NewLine, export)
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        ' Clicks that SkipCellClick rejects end here, before the row's Tag is read.
        If Me.dg.SkipCellClick(e) Then
            Return
        End If

        Dim l As RGPD_Log = Me.dg.Rows.Item(e.RowIndex).Tag
        If l Is Nothing Then
            Return
        End If

        ' A click on a name swaps the query. Under PorTitular, the row's user is searched with
        ' PorUtilizador, and under PorUtilizador, the first data subject is searched with
        ' PorTitular.
        If Me.colNome.Index = e.ColumnIndex Then
            If Me._onSearchEntidade IsNot Nothing Then
                If Me._tipoConsulta = RGPD_TipoConsulta.PorTitular Then
                    Me._onSearchEntidade(l.EntidadeUtilizador, RGPD_TipoConsulta.PorUtilizador)
                ElseIf Me._tipoConsulta = RGPD_TipoConsulta.PorUtilizador Then
                    Me._onSearchEntidade(l.GetFirstEntidadeTitular, RGPD_TipoConsulta.PorTitular)
                End If
            End If
        ElseIf Me.colDetalhes.Index = e.ColumnIndex Then
            ShowDetalhe(l)
        End If
    End Sub

    ''' <summary>
    ''' The details control fills a fixed 600 by 330 tool window centred on screen.
    ''' </summary>
    Private Sub ShowDetalhe(log As RGPD_Log)
        Dim detalhes As New LogDetalhes
        detalhes.Populate(log)
        detalhes.Dock = DockStyle.Fill
        Dim win As New Form With {
            .Text = "Visualizar detalhe",
            .Width = 600,
            .Height = 330,
            .BackColor = Drawing.Color.White,
            .BorderStyle = BorderStyle.None,
            .FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedToolWindow,
            .StartPosition = FormStartPosition.CenterScreen
        }
        win.Controls.Add(detalhes)
        win.ShowDialog()
    End Sub

    Private Sub btCSV_Click(sender As Object, e As EventArgs) Handles btCSV.Click
        ' The workbook is built from the grid's cells, with columns named by header text, not from
        ' the grid's Tag string.
        Dim data As Byte() = dg.ToDataTableByHeaderText(True, Nothing).ExportToNewXLSXByteArrayExcel(False)
        SendFile(data, "Registos.xlsx", DownloadContentType.TypeApplicationForceDownload)
    End Sub

End Class
