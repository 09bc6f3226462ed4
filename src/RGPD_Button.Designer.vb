Partial Class RGPD_Button
    Inherits Gizmox.WebGUI.Forms.Button

    Public Sub New(width As Integer, height As Integer, locationX As Integer, locationY As Integer, image As Gizmox.WebGUI.Common.Resources.AssemblyResourceHandle)
        MyBase.New()
        Me.SuspendLayout()
        '
        'RGPD_Button
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Image = image
        Me.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Location = New System.Drawing.Point(locationX, locationY)
        Me.Name = "RGPD_Button"
        Me.Size = New System.Drawing.Size(width, height)
        Me.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTipText = "Para aceder aos dados, clique no botão"
        Me.ResumeLayout(False)

    End Sub

End Class
