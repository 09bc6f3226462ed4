' Stand-in for Visual WebGUI (Gizmox.WebGUI.Forms), a web framework that no registry serves.
' Each control is its Windows Forms namesake plus the members the controls in src/ set that
' Windows Forms lacks; the enums carry their Windows Forms namesakes' values.
Imports System.Drawing
Imports WinForms = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    Public Class Form
        Inherits WinForms.Form

        Public Property BorderStyle As BorderStyle

        Private _dialog As Boolean

        ''' <summary>
        ''' As on the web, the dialog shows and returns at once; closing it only hides it, so it can
        ''' be shown again.
        ''' </summary>
        Public Shadows Sub ShowDialog()
            _dialog = True
            Show()
            Activate()
        End Sub

        Protected Overrides Sub OnFormClosing(e As WinForms.FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If _dialog AndAlso e.CloseReason = WinForms.CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
        End Sub
    End Class

    Public NotInheritable Class MessageBox
        ''' <summary>
        ''' Shows the text in its own window and returns at once.
        ''' </summary>
        Public Shared Sub Show(text As String)
            Dim box As New Form With {.Text = text, .Width = 300, .Height = 100, .StartPosition = FormStartPosition.CenterScreen}
            box.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            box.Show()
        End Sub
    End Class

    Public Class UserControl
        Inherits WinForms.UserControl
    End Class

    Public Class Panel
        Inherits WinForms.Panel
        ''' <summary>
        ''' These are only stored, and nothing in this stub draws a border from them, unlike Visual
        ''' WebGUI, whose panel paints its border from them.
        ''' </summary>
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
    End Class

    Public Class GroupBox
        Inherits WinForms.GroupBox
    End Class

    Public Class Label
        Inherits WinForms.Label
    End Class

    Public Class CheckBox
        Inherits WinForms.CheckBox
    End Class

    Public Class RadioButton
        Inherits WinForms.RadioButton
    End Class

    Public Class Button
        Inherits WinForms.Button
        Public Property ToolTipText As String
    End Class

    Public Class TextBox
        Inherits WinForms.TextBox
        Public Property BorderColor As BorderColor
        Public Property AllowDrag As Boolean

        Public Event EnterKeyDown(objSender As Object, objArgs As KeyEventArgs)

        Protected Overrides Sub OnKeyDown(e As WinForms.KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = WinForms.Keys.Enter Then RaiseEvent EnterKeyDown(Me, New KeyEventArgs(e.KeyData))
        End Sub
    End Class

    Public Class ComboBox
        Inherits WinForms.ComboBox
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property BorderStyle As BorderStyle
        Public Property AllowDrag As Boolean
    End Class

    Public Class DataGridView
        Inherits WinForms.DataGridView
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property AllowDrag As Boolean
        ''' <summary>
        ''' This is only stored, so the stub's grid shows every row at once, whereas Visual WebGUI's
        ''' grid splits its rows into pages of this size.
        ''' </summary>
        Public Property ItemsPerPage As Integer

        Public Shadows Event CellClick(sender As Object, e As DataGridViewCellEventArgs)

        Protected Overrides Sub OnCellClick(e As WinForms.DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            RaiseEvent CellClick(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        ''' <summary>
        ''' A header click is a cell click with row index -1.
        ''' </summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(e As WinForms.DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            RaiseEvent CellClick(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub
    End Class

    Public Class DataGridViewCellStyle
        Inherits WinForms.DataGridViewCellStyle
    End Class

    Public Class DataGridViewColumn
        Inherits WinForms.DataGridViewColumn

        Public Sub New(cellTemplate As WinForms.DataGridViewCell)
            MyBase.New(cellTemplate)
        End Sub
    End Class

    Public Class DataGridViewTextBoxColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New WinForms.DataGridViewTextBoxCell())
        End Sub
    End Class

    Public Class DataGridViewLinkColumn
        Inherits DataGridViewColumn
        Public Property ActiveLinkColor As Color
        Public Property LinkColor As Color
        Public Property VisitedLinkColor As Color
        Public Property LinkBehavior As LinkBehavior
        Public Property TrackVisitedState As Boolean
        Public Property ClientMode As Boolean
        Public Property Url As String

        Public Sub New()
            MyBase.New(New WinForms.DataGridViewLinkCell())
        End Sub
    End Class

    Public Class DataGridViewImageColumn
        Inherits DataGridViewColumn
        Public Property Image As Image

        Public Sub New()
            MyBase.New(New ImageCell())
        End Sub

        ''' <summary>
        ''' Every row shows the column's Image.
        ''' </summary>
        Private Class ImageCell
            Inherits WinForms.DataGridViewImageCell

            Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As WinForms.DataGridViewCellStyle, valueTypeConverter As ComponentModel.TypeConverter, formattedValueTypeConverter As ComponentModel.TypeConverter, context As WinForms.DataGridViewDataErrorContexts) As Object
                Return DirectCast(OwningColumn, DataGridViewImageColumn).Image
            End Function
        End Class
    End Class

    Public Class DataGridViewCellEventArgs
        Inherits WinForms.DataGridViewCellEventArgs

        Public Sub New(columnIndex As Integer, rowIndex As Integer)
            MyBase.New(columnIndex, rowIndex)
        End Sub
    End Class

    Public Class KeyEventArgs
        Inherits WinForms.KeyEventArgs

        Public Sub New(keyData As WinForms.Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    Public Class BorderColor
        Public ReadOnly Property Color As Color

        Public Sub New(color As Color)
            Me.Color = color
        End Sub

        Public Shared Widening Operator CType(color As Color) As BorderColor
            Return New BorderColor(color)
        End Operator
    End Class

    Public Class BorderWidth
        Public ReadOnly Property Left As Integer
        Public ReadOnly Property Top As Integer
        Public ReadOnly Property Right As Integer
        Public ReadOnly Property Bottom As Integer

        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public Shared Widening Operator CType(width As Integer) As BorderWidth
            Return New BorderWidth(width, width, width, width)
        End Operator
    End Class

    ''' <summary>
    ''' Only the members the code uses are declared. Visual WebGUI's DockStyle also has None, Left,
    ''' Right and Bottom.
    ''' </summary>
    Public Enum DockStyle
        Top = WinForms.DockStyle.Top
        Fill = WinForms.DockStyle.Fill
    End Enum

    <Flags>
    Public Enum AnchorStyles
        Top = WinForms.AnchorStyles.Top
        Right = WinForms.AnchorStyles.Right
    End Enum

    Public Enum BorderStyle
        None = WinForms.BorderStyle.None
        FixedSingle = WinForms.BorderStyle.FixedSingle
    End Enum

    Public Enum FormBorderStyle
        FixedToolWindow = WinForms.FormBorderStyle.FixedToolWindow
    End Enum

    Public Enum FormStartPosition
        CenterScreen = WinForms.FormStartPosition.CenterScreen
    End Enum

    Public Enum FlatStyle
        Flat = WinForms.FlatStyle.Flat
        System = WinForms.FlatStyle.System
    End Enum

    Public Enum ImageLayout
        Center = WinForms.ImageLayout.Center
    End Enum

    Public Enum ComboBoxStyle
        DropDownList = WinForms.ComboBoxStyle.DropDownList
    End Enum

    Public Enum HorizontalAlignment
        Left = WinForms.HorizontalAlignment.Left
    End Enum

    Public Enum ScrollBars
        Vertical = WinForms.ScrollBars.Vertical
    End Enum

    Public Enum LinkBehavior
        NeverUnderline = WinForms.LinkBehavior.NeverUnderline
    End Enum

    Public Enum DataGridViewSelectionMode
        FullRowSelect = WinForms.DataGridViewSelectionMode.FullRowSelect
    End Enum

    Public Enum DataGridViewAutoSizeColumnMode
        AllCells = WinForms.DataGridViewAutoSizeColumnMode.AllCells
        Fill = WinForms.DataGridViewAutoSizeColumnMode.Fill
    End Enum

    Public Enum DataGridViewColumnHeadersHeightSizeMode
        EnableResizing = WinForms.DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        DisableResizing = WinForms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
    End Enum

    Public Enum DataGridViewContentAlignment
        MiddleCenter = WinForms.DataGridViewContentAlignment.MiddleCenter
    End Enum

    Public Enum DataGridViewTriState
        [True] = WinForms.DataGridViewTriState.True
    End Enum

    Public Enum DataGridViewCellBorderStyle
        [Single] = WinForms.DataGridViewCellBorderStyle.Single
    End Enum

End Namespace

Namespace Gizmox.WebGUI.Common.Resources

    ''' <summary>
    ''' An image embedded in an assembly under its file name.
    ''' </summary>
    Public Class AssemblyResourceHandle
        Private ReadOnly _assembly As Reflection.Assembly
        Private ReadOnly _fileName As String

        Public Sub New(assembly As Reflection.Assembly, fileName As String)
            _assembly = assembly
            _fileName = fileName
        End Sub

        Public Shared Widening Operator CType(handle As AssemblyResourceHandle) As Image
            Return Image.FromStream(handle._assembly.GetManifestResourceStream(handle._fileName))
        End Operator
    End Class

End Namespace
