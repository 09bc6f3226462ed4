Imports System.IO
Imports System.Reflection
Imports Gizmox.WebGUI.Forms
Imports MembershipRolesProfiles.RGPD
Imports WinForms = System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hosts controls in shown forms, as on a page, against a logs file in a temporary folder that is
''' also the current directory; closes every form afterwards.
''' </summary>
Public MustInherit Class UI
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the system temp path, so no logs file is
    ''' shared between tests.
    ''' </summary>
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly LogsFile As String = Path.Combine(Folder, "logs.xml")
    ''' <summary>
    ''' These shared sample entities serve as operator and data subject in saved logs, and their
    ''' distinct Id and Bi values keep them apart.
    ''' </summary>
    Protected Shared ReadOnly Rui As New RGPD_LOG_Entidade With {.Id = 1, .Nome = "Rui Operador", .Bi = "11111111"}
    Protected Shared ReadOnly Joana As New RGPD_LOG_Entidade With {.Id = 2, .Nome = "Joana Exemplo Costa", .Bi = "00000000"}
    Protected Shared ReadOnly Ana As New RGPD_LOG_Entidade With {.Id = 3, .Nome = "Ana Silva", .Bi = "22222222"}

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        ' Relative paths now resolve into the test folder. The current directory is process-wide,
        ' so the assembly attribute that disables parallel tests stops tests from switching it
        ' under each other.
        Environment.CurrentDirectory = Folder
    End Sub

    ''' <summary>
    ''' The control goes into a 900 by 700 form that is shown, so it behaves as it would on a page.
    ''' The control itself is returned so the call can be chained.
    ''' </summary>
    Protected Function Host(Of T As WinForms.Control)(ctl As T) As T
        Dim page As New Form With {.Width = 900, .Height = 700}
        page.Controls.Add(ctl)
        page.Show()
        Return ctl
    End Function

    Protected Shared Function Find(Of T As WinForms.Control)(parent As WinForms.Control, name As String) As T
        ' The search covers all descendants. First throws if no control has the name, and the cast
        ' throws if the control is of another type.
        Return DirectCast(parent.Controls.Find(name, True).First(), T)
    End Function

    Protected Shared Sub Click(parent As WinForms.Control, name As String)
        Find(Of WinForms.Button)(parent, name).PerformClick()
    End Sub

    Protected Shared Sub ClickCell(grid As WinForms.DataGridView, column As Integer, row As Integer)
        ' Reflection calls the grid's non-public OnCellClick, which raises CellClick as a user
        ' click would. Column and row are zero-based indexes.
        GetType(WinForms.DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New WinForms.DataGridViewCellEventArgs(column, row)})
    End Sub

    Protected Shared Sub ClickHeader(grid As WinForms.DataGridView, column As Integer)
        ' Row -1 marks the header row, and the mouse arguments describe a single left click at
        ' 0,0.
        GetType(WinForms.DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New WinForms.DataGridViewCellMouseEventArgs(column, -1, 0, 0, New WinForms.MouseEventArgs(WinForms.MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    Protected Shared Sub PressEnter(box As WinForms.TextBox)
        ' OnKeyDown is looked up on Control because that is where it is declared, and it raises
        ' KeyDown with the Enter key.
        GetType(WinForms.Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New WinForms.KeyEventArgs(WinForms.Keys.Enter)})
    End Sub

    Protected Shared Function Shown() As List(Of WinForms.Form)
        Return WinForms.Application.OpenForms.Cast(Of WinForms.Form)().Where(Function(f) f.Visible).ToList()
    End Function

    Protected Shared Function MessageShown(text As String) As Boolean
        ' A message counts as shown when a visible form's caption equals the text exactly.
        Return Shown().Any(Function(f) f.Text = text)
    End Function

    Protected Sub Save(user As RGPD_LOG_Entidade, titular As RGPD_LOG_Entidade, data As DateTime)
        ' Every saved log has a fixed IP, module, view and detail, so only the user, the titular
        ' and the date vary between calls.
        Dim log As New RGPD_Log With {.Data = data, .IP = "127.0.0.1", .Modulo = "Clientes", .Vista = "Contactos", .EntidadeUtilizador = user}
        log.EntidadesTitulares.Add(titular)
        log.Detalhes.Add("Telefone")
        Call New RGPD_Logger(LogsFile).SaveLog(log)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the collection first, because disposing a form removes it from OpenForms
        ' during the loop.
        For Each f In WinForms.Application.OpenForms.Cast(Of WinForms.Form)().ToList()
            f.Dispose()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
