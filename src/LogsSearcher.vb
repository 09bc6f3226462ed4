''' <summary>
''' Search form for logs: Populate must run first to store the logger and the result callback and to
''' fill the search-type combo. After that, a button click or Enter in the text box runs Search.
''' Search reads the text, the selected search type and the radio choice, asks the logger for
''' matching logs and passes them to the callback.
''' </summary>
Public Class LogsSearcher

    Private Sub LogsSearcher_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        StylesDefault.SetButtonStyle(btnPesquisar)

        StylesDefault.SetRadioButtonStyle(rbConsultasA)
        StylesDefault.SetRadioButtonStyle(rbConsultasPor)

        StylesDefault.SetTextBoxStyle(txtPesquisa)

        StylesDefault.SetComboBoxStyle(cmbTipoPesquisa)

        StylesDefault.SetLabelStyle(Label1)
        StylesDefault.SetLabelStyle(Label2)

    End Sub

    Private _service As MembershipRolesProfiles.RGPD.RGPD_Logger
    ''' <summary>
    ''' Receives the consultation type and the logs found; if Nothing, Search discards the results.
    ''' </summary>
    Private _onPesquisaAction As Action(Of MembershipRolesProfiles.RGPD.RGPD_TipoConsulta, List(Of MembershipRolesProfiles.RGPD.RGPD_Log))

    Public Sub Populate(service As MembershipRolesProfiles.RGPD.RGPD_Logger, onPesquisaAction As Action(Of MembershipRolesProfiles.RGPD.RGPD_TipoConsulta, List(Of MembershipRolesProfiles.RGPD.RGPD_Log)))

        Me._service = service
        Me._onPesquisaAction = onPesquisaAction

        Dim lstPesquisa = MembershipRolesProfiles.RGPD.RGPD_TipoPesquisa.AllAsList

        cmbTipoPesquisa.DisplayMember = "Descricao"
        cmbTipoPesquisa.ValueMember = "ID"
        cmbTipoPesquisa.DataSource = lstPesquisa

        ' Preselects the first search type; with an empty list nothing is selected, and Search
        ' then returns early.
        If lstPesquisa.Any Then cmbTipoPesquisa.SelectedIndex = 0


        txtPesquisa.Text = ""

    End Sub

    Private Sub Search()

        Dim pesquisa = txtPesquisa.Text
        Dim tp_pesquisa = DirectCast(cmbTipoPesquisa.SelectedItem, MembershipRolesProfiles.RGPD.RGPD_TipoPesquisa)

        ' Blank or whitespace-only text such as "  " ends the search before the logger is queried.
        If String.IsNullOrEmpty(pesquisa) OrElse String.IsNullOrEmpty(pesquisa.Trim) Then Return
        If tp_pesquisa Is Nothing Then Return

        ' rbConsultasA checked gives Efetuada; any other state, even neither radio checked, gives
        ' Recebida.
        Dim tp_consulta = If(rbConsultasA.Checked, MembershipRolesProfiles.RGPD.RGPD_TipoConsulta.Efetuada, MembershipRolesProfiles.RGPD.RGPD_TipoConsulta.Recebida)
        Dim lstLogs = _service.GetLogs(tp_consulta, tp_pesquisa, pesquisa)

        If _onPesquisaAction IsNot Nothing Then _onPesquisaAction(tp_consulta, lstLogs)

    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Search()
    End Sub

    Private Sub txtPesquisa_EnterKeyDown(objSender As Object, objArgs As Gizmox.WebGUI.Forms.KeyEventArgs) Handles txtPesquisa.EnterKeyDown
        Search()
    End Sub
End Class
