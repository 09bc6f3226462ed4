<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogsSearcher
    Inherits Gizmox.WebGUI.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer 
    
    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New Gizmox.WebGUI.Forms.Label()
        Me.cmbTipoPesquisa = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.txtPesquisa = New Gizmox.WebGUI.Forms.TextBox()
        Me.rbConsultasA = New Gizmox.WebGUI.Forms.RadioButton()
        Me.rbConsultasPor = New Gizmox.WebGUI.Forms.RadioButton()
        Me.btnPesquisar = New Gizmox.WebGUI.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(228, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Filtro:"
        '
        'cmbTipoPesquisa
        '
        Me.cmbTipoPesquisa.AllowDrag = False
        Me.cmbTipoPesquisa.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoPesquisa.FormattingEnabled = True
        Me.cmbTipoPesquisa.Location = New System.Drawing.Point(58, 73)
        Me.cmbTipoPesquisa.Name = "cmbTipoPesquisa"
        Me.cmbTipoPesquisa.Size = New System.Drawing.Size(137, 21)
        Me.cmbTipoPesquisa.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Campo:"
        '
        'txtPesquisa
        '
        Me.txtPesquisa.AllowDrag = False
        Me.txtPesquisa.Location = New System.Drawing.Point(266, 74)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(255, 20)
        Me.txtPesquisa.TabIndex = 1
        '
        'rbConsultasA
        '
        Me.rbConsultasA.Checked = True
        Me.rbConsultasA.Location = New System.Drawing.Point(40, 19)
        Me.rbConsultasA.Name = "rbConsultasA"
        Me.rbConsultasA.Size = New System.Drawing.Size(242, 17)
        Me.rbConsultasA.TabIndex = 4
        Me.rbConsultasA.Text = "Pesquisar consultas efetuadas a"
        '
        'rbConsultasPor
        '
        Me.rbConsultasPor.Location = New System.Drawing.Point(292, 19)
        Me.rbConsultasPor.Name = "rbConsultasPor"
        Me.rbConsultasPor.Size = New System.Drawing.Size(255, 17)
        Me.rbConsultasPor.TabIndex = 4
        Me.rbConsultasPor.Text = "Pesquisar consultas efetuadas por"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.Location = New System.Drawing.Point(356, 118)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.Size = New System.Drawing.Size(165, 25)
        Me.btnPesquisar.TabIndex = 5
        Me.btnPesquisar.Text = "Pesquisar"
        '
        'LogsSearcher
        '
        Me.Controls.Add(Me.btnPesquisar)
        Me.Controls.Add(Me.rbConsultasPor)
        Me.Controls.Add(Me.rbConsultasA)
        Me.Controls.Add(Me.cmbTipoPesquisa)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Size = New System.Drawing.Size(538, 163)
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents cmbTipoPesquisa As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtPesquisa As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents rbConsultasA As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents rbConsultasPor As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents btnPesquisar As Gizmox.WebGUI.Forms.Button
End Class
