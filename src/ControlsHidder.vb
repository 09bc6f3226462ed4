' Hides a control behind a button placed in its container, shrinks the container, and reveals the
' control again when the button is clicked. Each hidden control gets one Helper record in _data,
' looked up by the control in HideContent and by the button in ShowContent. A click restores the
' container's recorded height, shows the control, drops the record and may save a log built from
' the control's visible label texts. Reset and Dispose restore every control still hidden without
' logging, so records only leave _data through a click or a reset.
Imports Gizmox.WebGUI.Forms
Imports Gizmox.WebGUI.Common.Resources
Imports MembershipRolesProfiles.RGPD

Public Class ControlsHidder
    Implements IDisposable

    ''' <summary>
    ''' One record per hidden control: the container's height before hiding, the collapsed height,
    ''' the button covering it and the log settings used when it is revealed.
    ''' </summary>
    Private Class Helper
        Public Property Ctr As Control
        Public Property CtrContainer As Control
        Public Property ContainerOriginalHeight As Integer
        Public Property ContainerClosedHeight As Integer
        Public Property Btn As RGPD_Button
        Public Property LogConfig As LogConfig
    End Class

    ''' <summary>
    ''' Controls currently hidden; a record stays here until its button is clicked or Reset runs.
    ''' </summary>
    Private _data As List(Of Helper) = New List(Of Helper)()

    Private _btnLargeImageHandler As AssemblyResourceHandle
    Private _btnSmallImageHandler As AssemblyResourceHandle
    Private _rgpdLogger As RGPD_Logger

    ''' <summary>
    ''' Both button images are loaded once here and shared by every button this instance creates.
    ''' </summary>
    Public Sub New(connectionString As String)
        _rgpdLogger = New RGPD_Logger(connectionString)
        _btnLargeImageHandler = MyResources.GetImage(MyResources.DadosSensiveisLargeFileName)
        _btnSmallImageHandler = MyResources.GetImage(MyResources.DadosSensiveisSmallFileName)
    End Sub

    Public Sub HideContent(canShowContent As Boolean, ctr As Control, container As Control, containerClosedHeight As Integer, logConfig As LogConfig)
        HideContent(canShowContent, ctr, container, containerClosedHeight, logConfig, new ButtonConfig())
    End Sub

    ''' <summary>
    ''' A control already in _data keeps its first button, position and closed height, so a later
    ''' call ignores containerClosedHeight and buttonConfig and only refreshes the button's Enabled
    ''' state and the log settings.
    ''' </summary>
    Public Sub HideContent(canShowContent As Boolean, ctr As Control, container As Control, containerClosedHeight As Integer, logConfig As LogConfig, buttonConfig As ButtonConfig)
        Dim helpItem = _data.Find(function(z) z.Ctr.Equals(ctr))

        If helpItem Is Nothing Then
            ' Read before any change, so ShowContent and Reset can put the container back to this
            ' height.
            Dim containerOriginalHeight As Integer = container.Height
            Dim btn = GetButton(ctr, buttonConfig)
            container.Controls.Add(btn)
            btn.BringToFront()
            ' For example, a 50-high button at Y 15 gives an offset of 75, so a requested closed
            ' height of 40 becomes 75 and the button still fits inside the collapsed container.
            Dim containerHeightOffset = btn.Height + btn.Location.Y + 10
            containerClosedHeight = CheckValueAndAddOffset(containerClosedHeight, containerHeightOffset, 0)
            ' The click handler is attached once, on this first registration. Enabled, set below
            ' on every call, decides whether a click reveals.
            AddHandler btn.Click, AddressOf ShowContent
            helpItem = New Helper() With {.Ctr = ctr, .CtrContainer = container, .ContainerOriginalHeight = containerOriginalHeight, .ContainerClosedHeight = containerClosedHeight, .Btn = btn}
            _data.Add(helpItem)

            container.Height = containerClosedHeight
        Else
            container.Height = helpItem.ContainerClosedHeight
        End If
        helpItem.Btn.Enabled = canShowContent
        ' Enabling the container on every call leaves canShowContent, through the button's
        ' Enabled, as the only switch on revealing.
        container.Enabled = True
        ctr.Visible = False
        helpItem.LogConfig = logConfig
    End Sub

    Private Function GetButton(ctr As Control, config As ButtonConfig) As RGPD_Button
        Dim width = 150
        ' A small button is 25 high and a large one is 50, both 150 wide.
        Dim height = if(config.SmallButton, 25, 50)
        Dim locationX = GetButtonLocation_X(width, ctr, config)
        Dim locationY = GetButtonLocation_Y(height, ctr, config)
        Dim img = if(config.SmallButton, _btnSmallImageHandler, _btnLargeImageHandler)

        Return new RGPD_Button(width, height, locationX, locationY, img)
    End Function

    Private function GetButtonLocation_X(btnWidth As Integer, ctr As Control, config As ButtonConfig) As Integer
        Dim x = ctr.Location.X
        ' Right alignment example: a control at X 100 and 400 wide gives 100 + 400 - 160 = 340,
        ' the button's right edge 10 pixels inside the control.
        If config.HorizontalPosition = ButtonHorizontalPosition.Right Then x = ctr.Location.X + ctr.Width - (btnWidth + 10)
        Return CheckValueAndAddOffset(x, 0, config.HorizontalOffset)
    End Function

    Private function GetButtonLocation_Y(btnHeight As Integer, ctr As Control, config As ButtonConfig) As Integer
        ' The button sits just above the control; a control at Y 40 with a 50-high button gives
        ' -10, which is raised to 15 before VerticalOffset is added.
        Dim y = ctr.Location.Y - btnHeight
        Return CheckValueAndAddOffset(y, 15, config.VerticalOffset)
    End Function

    ''' <summary>
    ''' The button is removed from its parent, unhooked and disposed even when no record matches it,
    ''' so each button can reveal its control only once.
    ''' </summary>
    Private Sub ShowContent(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, RGPD_Button)
        If btn Is Nothing Then Return

        If _data isnot nothing Then
            Dim helpItem = _data.Find(Function(x) x.Btn.Equals(btn))
            If helpItem IsNot Nothing Then
                helpItem.CtrContainer.Height = helpItem.ContainerOriginalHeight
                helpItem.Ctr.Visible = True
                _data.Remove(helpItem)
                ' Nothing is logged unless both LogConfig and its Log are set; the reveal itself
                ' happens either way.
                If helpItem.LogConfig isnot Nothing AndAlso helpItem.LogConfig.Log isnot nothing Then
                    If helpItem.LogConfig.DetalhesAutomaticos Then
                        Dim detalhes As List(Of string) = GetLabelsTexts(helpItem.Ctr, helpItem.LogConfig.DetalhesControlosExcluidos)
                        If helpItem.LogConfig.DetalhesExtra IsNot Nothing Then
                            detalhes.AddRange(helpItem.LogConfig.DetalhesExtra)
                            ' The list is sorted only when extra details are merged in; otherwise
                            ' it keeps the traversal order from GetLabelsTexts.
                            detalhes = detalhes.OrderBy(Function(x) x).ToList()
                        End If

                        helpItem.LogConfig.Log.SetDetalhes(detalhes)
                    End If

                    ' The timestamp is set at reveal time, just before the log is saved.
                    helpItem.LogConfig.Log.SetData(DateTime.Now)
                    _rgpdLogger.SaveLog(helpItem.LogConfig.Log)
                End If
            End If
        End if

        btn.Parent.Controls.Remove(btn)
        RemoveHandler btn.Click, AddressOf ShowContent
        btn.Dispose()
    End Sub

    ''' <summary>
    ''' Collects the non-empty text of every visible Label or CheckBox under parent, skipping
    ''' excluded controls and everything inside them.
    ''' </summary>
    Private Function GetLabelsTexts(parent As Control, controlosExcluidos As IEnumerable(Of Control)) As List(Of String)
        Dim types = {
            GetType(Label),
            GetType(CheckBox)
        }.ToList()

        Dim labels As New List(Of String)()
        Dim controls = FindControlsRecursiveByType(parent, types, controlosExcluidos)

        For Each ctr In controls
            If Not String.IsNullOrEmpty(ctr.Text) AndAlso ctr.Visible Then
                labels.Add(ctr.Text)
            End If
        Next

        Return labels
    End Function

    Private Function FindControlsRecursiveByType(container As Control, types As List(Of Type), toExclude As IEnumerable(Of Control)) As IEnumerable(Of Control)
        Dim controls As New List(Of Control)()

        If container Is Nothing OrElse types Is Nothing Then Return controls

        ' Children are gathered before the control itself, so nested texts come first; an excluded
        ' control's whole subtree is skipped.
        For Each ctr As Control In container.Controls
            If toExclude Is Nothing OrElse Not toExclude.Contains(ctr) Then
                controls.AddRange(FindControlsRecursiveByType(ctr, types, toExclude))
                ' The type must match exactly, so subclasses of Label or CheckBox are not
                ' collected.
                If types.Contains(ctr.GetType()) Then controls.Add(ctr)
            End If
        Next

        Return controls
    End Function

    ''' <summary>
    ''' Generic counterpart returning controls already cast to T, with the same order, exclusion and
    ''' exact-type rules.
    ''' </summary>
    Private Function FindControlsRecursive(Of T As Control)(container As Control, toExclude As IEnumerable(Of Control)) As IEnumerable(Of T)
        Dim controls As New List(Of T)()

        For Each ctr As Control In container.Controls
            If toExclude Is Nothing OrElse Not toExclude.Contains(ctr) Then
                controls.AddRange(FindControlsRecursive(Of T)(ctr, toExclude))
                If ctr.GetType() = GetType(T) Then controls.Add(DirectCast(ctr, T))
            End If
        Next

        Return controls
    End Function

    ''' <summary>
    ''' Raises value to minValue, then adds offset; for example (-10, 15, 5) returns 20.
    ''' </summary>
    Private Function CheckValueAndAddOffset(value As Integer, minValue As Integer, offset As Integer) As Integer
        If value < minValue Then value = minValue
        Return value + offset
    End Function

    ''' <summary>
    ''' Restores every still-hidden control and its container height and disposes its button; no log
    ''' is written for these.
    ''' </summary>
    Public Sub Reset()
        For Each item In _data
            RemoveHandler item.Btn.Click, AddressOf ShowContent
            item.Btn.Dispose()
            item.CtrContainer.Height = item.ContainerOriginalHeight
            item.Ctr.Visible = True
        Next

        _data = New List(Of Helper)()
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Reset runs only on the first disposal made with disposing True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Reset()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
