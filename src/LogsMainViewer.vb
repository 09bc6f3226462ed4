' Browses access logs. Populate creates the logger service and fills the search-type list, and
' every search after that goes through that service. Each set of results is placed on a stack of
' LogsViewer controls, and only the top one is shown in the content panel. A search from the text
' box clears the stack first, while entity drill-downs and results from the pop-up searcher are
' pushed on top. Back pops the top viewer and shows the one beneath it.
Imports Gizmox.WebGUI.Forms
Imports MembershipRolesProfiles
Imports MembershipRolesProfiles.RGPD

Public Class LogsMainViewer

    Dim _service As RGPD_Logger

    ''' <summary>
    ''' Navigation history of viewers: the last entry is the one on screen, and earlier ones are
    ''' kept so Back can return to them.
    ''' </summary>
    Private _stackControls As New List(Of LogsViewer)

    ''' <summary>
    ''' Created on first use and reused after that, so the searcher keeps its inputs between
    ''' openings.
    ''' </summary>
    Private _searcherForm As Form

    Sub Populate(connString As String)
        _service = New RGPD_Logger(connString)

        Me.btnBack.Visible = False

        Dim tipos = RGPD_TipoPesquisa.AllAsList()

        Me.cmbTipoPesquisa.DisplayMember = "Descricao"
        Me.cmbTipoPesquisa.ValueMember = "ID"
        Me.cmbTipoPesquisa.DataSource = tipos

        If tipos.Any() Then
            Me.cmbTipoPesquisa.SelectedIndex = 0
        End If
        Me.txtPesquisa.Text = ""
    End Sub

    Private Sub Search(tipoConsulta As RGPD_TipoConsulta)
        Dim textToSearch = Me.txtPesquisa.Text
        Dim tipoPesquisa = CType(Me.cmbTipoPesquisa.SelectedItem, RGPD_TipoPesquisa)
        ' Whitespace-only text or no selected type does nothing and leaves the current view as it
        ' was.
        If Not String.IsNullOrEmpty(textToSearch) AndAlso Not String.IsNullOrEmpty(textToSearch.Trim()) AndAlso tipoPesquisa IsNot Nothing Then
            Dim logs = _service.GetLogs(tipoConsulta, tipoPesquisa, textToSearch)
            ' A new text search starts a fresh history, so Back cannot return to results shown
            ' before it.
            _stackControls.Clear()
            AddViewer(tipoConsulta, logs)
        End If
    End Sub

    ''' <summary>
    ''' Passed to each LogsViewer as its drill-down callback. Unlike Search it keeps the stack, so
    ''' the entity's logs open one level deeper.
    ''' </summary>
    Private Sub SearchByEntidade(entidade As RGPD_LOG_Entidade, tipoConsulta As RGPD_TipoConsulta)
        Dim logs = _service.GetLogs(tipoConsulta, New List(Of Integer)({entidade.Id}))

        AddViewer(tipoConsulta, logs)
    End Sub
    Private Sub AddViewer(tipoConsulta As RGPD_TipoConsulta, logs As List(Of RGPD_Log))
        ' Empty results clear the whole history, not just the new level, which leaves the panel
        ' blank.
        If logs Is Nothing OrElse Not logs.Any() Then
            Me.pnlContent.Controls.Clear()
            _stackControls.Clear()
            MessageBox.Show("Não existem registos.")

            Return
        End If
        Dim logsViewer As New LogsViewer()

        logsViewer.Populate(tipoConsulta, logs, AddressOf SearchByEntidade)
        logsViewer.Dock = DockStyle.Fill

        _stackControls.Add(logsViewer)

        AddNextViewerToPanel()
    End Sub
    Private Sub AddNextViewerToPanel()
        Me.pnlContent.Controls.Clear()

        If (_stackControls.Any()) Then
            Dim nextControl = _stackControls.Last()
            Me.pnlContent.Controls.Add(nextControl)

            ' Back is shown only with two or more levels. For example, a search followed by one
            ' drill-down gives a count of 2.
            Me.btnBack.Visible = _stackControls.Count > 1
        End If
    End Sub


    Private Sub btnConsultasA_Click(sender As Object, e As EventArgs) Handles btnConsultasA.Click
        Search(RGPD_TipoConsulta.ACESSOS_EFETUADOS)
    End Sub

    Private Sub btnConsultasPor_Click(sender As Object, e As EventArgs) Handles btnConsultasPor.Click
        Search(RGPD_TipoConsulta.ACESSOS_RECEBIDOS)
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        If _stackControls.Any() Then
            Dim ctrl = _stackControls.Last()
            _stackControls.Remove(ctrl)
            AddNextViewerToPanel()
        End If
    End Sub

    Private Sub LogsMainViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StylesDefault.SetButtonStyle(btnConsultasA)
        StylesDefault.SetButtonStyle(btnConsultasPor)
        StylesDefault.SetButtonStyle(btnBack)
        StylesDefault.SetButtonStyle(btnPesquisa)
    End Sub

    Private Sub btnPesquisa_Click(sender As Object, e As EventArgs) Handles btnPesquisa.Click
        If _searcherForm Is Nothing Then
            Dim pesquisa As New LogsSearcher()
            pesquisa.Populate(Me._service, AddressOf OnPesquisa)
            pesquisa.Dock = DockStyle.Fill

            _searcherForm = New Form()
            _searcherForm.Controls.Add(pesquisa)

            _searcherForm.Height = 180
            _searcherForm.Width = 570
            StylesDefault.SetPopupStyle(_searcherForm)
        End If

        _searcherForm.ShowDialog()
    End Sub


    Private Sub OnPesquisa(tipoConsulta As RGPD_TipoConsulta, logs As List(Of RGPD_Log))
        ' When there are no results the dialog stays open, so the user can change the query.
        If Not logs.Any() Then
            MessageBox.Show("Não existem registos.")
            Return
        End If
        AddViewer(tipoConsulta, logs)
        CloseSearcherForm()
    End Sub

    Private Sub CloseSearcherForm()
        If _searcherForm IsNot Nothing Then
            _searcherForm.Close()
        End If
    End Sub

  
End Class
