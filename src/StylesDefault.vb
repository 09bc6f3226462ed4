' Shared, stateless helpers that give each WebGUI control kind a fixed look by overwriting
' properties on the passed instance. Each method touches only the properties it sets, so any other
' property the caller set earlier is kept. The ButtonHorizontalPosition enum is read by
' ControlsHidder when it places its buttons.
Imports System.Globalization
Imports Gizmox.WebGUI.Forms
Imports System.Drawing

''' <summary>
''' Left keeps the button at the control's left edge; Right aligns the button's right edge 10 pixels
''' inside the control's right edge.
''' </summary>
Public Enum ButtonHorizontalPosition
    Left
    Right
End Enum

Public Class StylesDefault
    Public Shared Sub SetPopupStyle(c As Gizmox.WebGUI.Forms.Form)

        c.BackColor = Color.White
        c.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.None
        c.FormBorderStyle = FormBorderStyle.FixedToolWindow
        c.StartPosition = FormStartPosition.CenterScreen

    End Sub

    ''' <summary>
    ''' Makes the grid read-only in shape: no adding, deleting or resizing by the user, vertical
    ''' scrolling only, and row headers hidden.
    ''' </summary>
    Public Shared Sub SetDataGridViewStyle(ByVal c As DataGridView)

        Dim cultureInfo As New CultureInfo("pt-PT")
        Dim cellStyleMain As New DataGridViewCellStyle
        cellStyleMain.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ' Cell values are formatted with Portuguese (Portugal) conventions for numbers and dates.
        cellStyleMain.FormatProvider = cultureInfo
        cellStyleMain.SelectionForeColor = Color.DimGray
        ' Null cell values are shown as empty text.
        cellStyleMain.NullValue = ""

        Dim cellStyleHead As New DataGridViewCellStyle
        cellStyleHead.Alignment = DataGridViewContentAlignment.MiddleCenter
        cellStyleHead.BackColor = SystemColors.Control
        cellStyleHead.Font = New Font("Trebuchet MS", 8.25, System.Drawing.FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        cellStyleHead.ForeColor = Color.Black
        cellStyleHead.SelectionBackColor = SystemColors.Highlight
        cellStyleHead.SelectionForeColor = SystemColors.HighlightText
        cellStyleHead.WrapMode = DataGridViewTriState.[True]

        ' These two colours complete the row style before it is assigned to RowsDefaultCellStyle
        ' below.
        cellStyleMain.SelectionBackColor = ColorTranslator.FromHtml("#d5d5d5")
        cellStyleMain.ForeColor = ColorTranslator.FromHtml("#28517A")

        c.BorderColor = Color.Silver

        c.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle

        c.ColumnHeadersDefaultCellStyle = cellStyleHead

        ' A new, empty style replaces any alternating style set earlier, so alternating rows take
        ' their look from the row default.
        c.AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle()

        c.GridColor = Color.Silver
        c.BorderWidth = 1

        c.CellBorderStyle = DataGridViewCellBorderStyle.Single
        c.AllowUserToAddRows = False
        c.AllowUserToDeleteRows = False
        c.AllowUserToResizeColumns = False
        c.AllowUserToResizeRows = False

        c.BackgroundColor = Color.White

        ' Column headers start 26 pixels high and can still be resized.
        c.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        c.ColumnHeadersHeight = 26
        c.RowHeadersVisible = False
        ' This width only shows if row headers are made visible again.
        c.RowHeadersWidth = 50
        c.RowsDefaultCellStyle = cellStyleMain
        c.ScrollBars = ScrollBars.Vertical

    End Sub

    Public Shared Sub SetButtonStyle(c As Button)

        c.BackColor = Color.White
        c.Font = New Font("Arial", 8.25, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        c.ForeColor = Color.Black

    End Sub

    Public Shared Sub SetRadioButtonStyle(ByRef c As RadioButton)

        c.Font = New Font("Trebuchet MS", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        c.ForeColor = Color.DarkGray
        c.CheckAlign = ContentAlignment.MiddleLeft

    End Sub

    Public Shared Sub SetTextBoxStyle(ByRef c As TextBox)

        c.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        c.BorderColor = Color.DarkGray
        c.ForeColor = ColorTranslator.FromHtml("#28517A")
        c.BorderStyle = BorderStyle.FixedSingle
        c.TextAlign = HorizontalAlignment.Left

    End Sub

    Public Shared Sub SetLabelStyle(c As Label)

        ' Label text is right-aligned and vertically centred.
        c.TextAlign = ContentAlignment.MiddleRight
        c.Font = New Font("Trebuchet MS", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        c.ForeColor = ColorTranslator.FromHtml("#878787")
        c.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.None

    End Sub

    Public Shared Sub SetComboBoxStyle(ByRef c As ComboBox)

        c.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        c.BorderColor = Color.DarkGray
        c.ForeColor = Color.Black
        c.BorderStyle = BorderStyle.FixedSingle
        ' The 1-pixel border width matches the grid's border width.
        c.BorderWidth = 1

    End Sub
End Class
