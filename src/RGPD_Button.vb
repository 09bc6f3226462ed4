Imports Gizmox.WebGUI.Common.Resources

''' <summary>
''' Builds a flat, text-free button of a given size and position, showing its image centered on
''' white.
''' </summary>
Public Class RGPD_Button
    Inherits Gizmox.WebGUI.Forms.Button

    ''' <summary>
    ''' White hover and press colors keep the image-only button unchanged.
    ''' </summary>
    Friend Sub New(width As Integer, height As Integer, x As Integer, y As Integer, img As AssemblyResourceHandle)
        ' All layout and appearance is set once here, when the button is constructed.
        Me.InitializeComponent(width, height, x, y, img)
    End Sub

    Private Sub InitializeComponent(width As Integer, height As Integer, x As Integer, y As Integer, img As AssemblyResourceHandle)
        Me.Visible = True
        Me.Enabled = True
        Me.AutoSize = False
        Me.Width = width
        Me.Height = height
        Me.Location = New Drawing.Point(x, y)
        Me.Name = "RGPD_Button"
        Me.ToolTipText = "Para aceder aos dados, clique no botão"

        Me.BackgroundImage = img
        Me.BackgroundImageLayout = Gizmox.WebGUI.Forms.ImageLayout.Center

        Me.Text = ""
        Me.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BackColor = System.Drawing.Color.White
        Me.FlatAppearance.BorderColor = Drawing.Color.Silver
        Me.FlatStyle = FlatStyle.Flat
        Me.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White

    End Sub

End Class
