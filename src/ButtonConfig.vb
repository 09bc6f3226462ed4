''' <summary>
''' Size and place of ControlsHidder's reveal button. The default is a large button at the control's
''' left with no offsets.
''' </summary>
Public Class ButtonConfig
    Public Property SmallButton As Boolean
    Public Property HorizontalPosition As ButtonHorizontalPosition
    Public Property HorizontalOffset As Integer
    Public Property VerticalOffset As Integer
End Class
