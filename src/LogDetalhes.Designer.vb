<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogDetalhes
    Inherits Gizmox.WebGUI.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Gizmox WebGUI Forms Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Gizmox WebGUI Forms Designer
    'It can be modified using the Gizmox WebGUI Forms Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblData = New Gizmox.WebGUI.Forms.Label()
        Me.txtData = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblUtilizador = New Gizmox.WebGUI.Forms.Label()
        Me.txtUtilizador = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblTitulares = New Gizmox.WebGUI.Forms.Label()
        Me.txtTitulares = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblIP = New Gizmox.WebGUI.Forms.Label()
        Me.txtIP = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblModulo = New Gizmox.WebGUI.Forms.Label()
        Me.txtModulo = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblVista = New Gizmox.WebGUI.Forms.Label()
        Me.txtVista = New Gizmox.WebGUI.Forms.TextBox()
        Me.lblDetalhes = New Gizmox.WebGUI.Forms.Label()
        Me.txtDetalhes = New Gizmox.WebGUI.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(10, 10)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(170, 20)
        Me.lblData.Text = "Data|hora:"
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(185, 10)
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        Me.txtData.Size = New System.Drawing.Size(390, 20)
        '
        'lblUtilizador
        '
        Me.lblUtilizador.Location = New System.Drawing.Point(10, 38)
        Me.lblUtilizador.Name = "lblUtilizador"
        Me.lblUtilizador.Size = New System.Drawing.Size(170, 20)
        Me.lblUtilizador.Text = "Utilizador:"
        '
        'txtUtilizador
        '
        Me.txtUtilizador.Location = New System.Drawing.Point(185, 38)
        Me.txtUtilizador.Name = "txtUtilizador"
        Me.txtUtilizador.ReadOnly = True
        Me.txtUtilizador.Size = New System.Drawing.Size(390, 20)
        '
        'lblTitulares
        '
        Me.lblTitulares.Location = New System.Drawing.Point(10, 66)
        Me.lblTitulares.Name = "lblTitulares"
        Me.lblTitulares.Size = New System.Drawing.Size(170, 20)
        Me.lblTitulares.Text = "Titular dos dados:"
        '
        'txtTitulares
        '
        Me.txtTitulares.Location = New System.Drawing.Point(185, 66)
        Me.txtTitulares.Name = "txtTitulares"
        Me.txtTitulares.ReadOnly = True
        Me.txtTitulares.Size = New System.Drawing.Size(390, 20)
        '
        'lblIP
        '
        Me.lblIP.Location = New System.Drawing.Point(10, 94)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(170, 20)
        Me.lblIP.Text = "IP:"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(185, 94)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.ReadOnly = True
        Me.txtIP.Size = New System.Drawing.Size(390, 20)
        '
        'lblModulo
        '
        Me.lblModulo.Location = New System.Drawing.Point(10, 122)
        Me.lblModulo.Name = "lblModulo"
        Me.lblModulo.Size = New System.Drawing.Size(170, 20)
        Me.lblModulo.Text = "Programa:"
        '
        'txtModulo
        '
        Me.txtModulo.Location = New System.Drawing.Point(185, 122)
        Me.txtModulo.Name = "txtModulo"
        Me.txtModulo.ReadOnly = True
        Me.txtModulo.Size = New System.Drawing.Size(390, 20)
        '
        'lblVista
        '
        Me.lblVista.Location = New System.Drawing.Point(10, 150)
        Me.lblVista.Name = "lblVista"
        Me.lblVista.Size = New System.Drawing.Size(170, 20)
        Me.lblVista.Text = "Categoria de dados pessoais:"
        '
        'txtVista
        '
        Me.txtVista.Location = New System.Drawing.Point(185, 150)
        Me.txtVista.Name = "txtVista"
        Me.txtVista.ReadOnly = True
        Me.txtVista.Size = New System.Drawing.Size(390, 20)
        '
        'lblDetalhes
        '
        Me.lblDetalhes.Location = New System.Drawing.Point(10, 178)
        Me.lblDetalhes.Name = "lblDetalhes"
        Me.lblDetalhes.Size = New System.Drawing.Size(170, 20)
        Me.lblDetalhes.Text = "Detalhes:"
        '
        'txtDetalhes
        '
        Me.txtDetalhes.Multiline = True
        Me.txtDetalhes.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.txtDetalhes.Location = New System.Drawing.Point(185, 178)
        Me.txtDetalhes.Name = "txtDetalhes"
        Me.txtDetalhes.ReadOnly = True
        Me.txtDetalhes.Size = New System.Drawing.Size(390, 100)
        '
        'LogDetalhes
        '
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.lblUtilizador)
        Me.Controls.Add(Me.txtUtilizador)
        Me.Controls.Add(Me.lblTitulares)
        Me.Controls.Add(Me.txtTitulares)
        Me.Controls.Add(Me.lblIP)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.lblModulo)
        Me.Controls.Add(Me.txtModulo)
        Me.Controls.Add(Me.lblVista)
        Me.Controls.Add(Me.txtVista)
        Me.Controls.Add(Me.lblDetalhes)
        Me.Controls.Add(Me.txtDetalhes)
        Me.Size = New System.Drawing.Size(590, 300)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblData As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtData As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblUtilizador As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtUtilizador As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblTitulares As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtTitulares As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblIP As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtIP As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblModulo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtModulo As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblVista As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtVista As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents lblDetalhes As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtDetalhes As Gizmox.WebGUI.Forms.TextBox
End Class
