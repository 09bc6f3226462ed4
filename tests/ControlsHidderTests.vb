Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports MembershipRolesProfiles.RGPD
Imports RGPD_UI
Imports Xunit

Public Class ControlsHidderTests
    Inherits UI

    Private ReadOnly _container As Panel
    Private ReadOnly _data As Panel

    ''' <summary>
    ''' A 300-high container holding a titular's data: a name label and a checkbox at (20, 100).
    ''' </summary>
    Public Sub New()
        ' Each test builds its own container and data panel, so a change made by one test cannot
        ' leak into another.
        _container = Host(New Panel With {.Size = New Size(600, 300)})
        _data = New Panel With {.Location = New Point(20, 100), .Size = New Size(400, 80)}
        _data.Controls.Add(New Label With {.Text = "Joana Exemplo Costa"})
        _data.Controls.Add(New CheckBox With {.Text = "Aceita contacto", .Top = 30})
        _container.Controls.Add(_data)
    End Sub

    Private Function NewConfig(Optional detalhes As Boolean = True) As LogConfig
        Dim log As New RGPD_Log With {.EntidadeUtilizador = Rui}
        log.EntidadesTitulares.Add(Joana)
        Return New LogConfig With {.Log = log, .DetalhesAutomaticos = detalhes}
    End Function

    Private Function Buttons() As List(Of RGPD_Button)
        Return _container.Controls.OfType(Of RGPD_Button)().ToList()
    End Function

    Private Function SavedLogs() As List(Of RGPD_Log)
        ' This finds every saved log that has Joana among its titulares, whatever the user.
        Return New RGPD_Logger(LogsFile).GetLogs(RGPD_TipoConsulta.PorTitular, New List(Of Integer) From {Joana.Id})
    End Function

    <Fact>
    Public Sub HideContent_HidesTheControlBehindASmallRightButton()
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(True, _data, _container, 40, NewConfig(), New ButtonConfig With {.SmallButton = True, .HorizontalPosition = ButtonHorizontalPosition.Right, .HorizontalOffset = 5, .VerticalOffset = 3})

        Dim btn = Buttons().Single()
        Assert.False(_data.Visible)
        ' The expected x of 265 is the data panel's right edge (20 + 400) less the 150-wide button
        ' less the horizontal offset of 5, so a right button's offset moves it leftward. The
        ' expected height of 113 is the button's bottom (78 + 25) plus 10.
        Assert.Equal(New Rectangle(265, 78, 150, 25), btn.Bounds)
        Assert.Equal(113, _container.Height)
    End Sub

    <Fact>
    Public Sub HideContent_ClampsALargeLeftButtonBeforeItsOffsetsAndRaisesTheClosedHeight()
        _data.Top = 40
        ' With the data at y 40, a 50-high button placed above it would start at -10.
        Call New ControlsHidder(LogsFile).HideContent(True, _data, _container, 40, NewConfig(), New ButtonConfig With {.HorizontalOffset = -3, .VerticalOffset = -5})

        ' The expected y of 10 is 15 after the vertical offset of -5, so the clamp is applied
        ' before the offsets. The expected x of 17 is the data's left edge of 20 moved by the
        ' offset of -3.
        Assert.Equal(New Rectangle(17, 10, 150, 50), Buttons().Single().Bounds)
        ' As in the small-button case, the expected height is the button's bottom (10 + 50) plus
        ' 10.
        Assert.Equal(70, _container.Height)
    End Sub

    <Fact>
    Public Sub Reveal_RestoresTheContainerAndSavesTheAccess()
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(True, _data, _container, 40, NewConfig())
        Buttons().Single().PerformClick()

        Assert.True(_data.Visible)
        Assert.Equal(300, _container.Height)
        Assert.Empty(Buttons())
        Dim log = SavedLogs().Single()
        ' The details follow the order of the data panel's children, the label and then the
        ' checkbox, because no extras were given.
        Assert.Equal({"Joana Exemplo Costa", "Aceita contacto"}, log.Detalhes)
        Assert.InRange(log.Data, DateTime.Now.AddMinutes(-1), DateTime.Now)
    End Sub

    <Fact>
    Public Sub Reveal_DetailsLeaveOutExcludedHiddenAndEmptyTextsAndSortWithExtras()
        Dim excluded As New Panel
        excluded.Controls.Add(New Label With {.Text = "Morada"})
        ' These three children test the three exclusions: a label inside an excluded panel, a
        ' hidden label and a label with empty text. None of them may appear in the details.
        _data.Controls.AddRange({excluded, New Label With {.Text = "Oculto", .Visible = False}, New Label With {.Text = ""}})
        Dim config = NewConfig()
        config.DetalhesControlosExcluidos = New List(Of System.Windows.Forms.Control) From {excluded}
        config.DetalhesExtra = New List(Of String) From {"B extra"}
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(True, _data, _container, 40, config)
        Buttons().Single().PerformClick()

        Assert.Equal({"Aceita contacto", "B extra", "Joana Exemplo Costa"}, SavedLogs().Single().Detalhes)

        hidder.HideContent(True, _data, _container, 40, NewConfig(detalhes:=False))
        Buttons().Single().PerformClick()
        ' Both reveals save a log. GetLogs orders them newest first, so First() is the log saved
        ' with DetalhesAutomaticos off.
        Assert.Empty(SavedLogs().First().Detalhes)
    End Sub

    <Fact>
    Public Sub HideAgain_ReusesTheButtonUntilItIsRevealed()
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(True, _data, _container, 40, NewConfig())
        Dim first = Buttons().Single()
        _container.Height = 300
        ' Hiding again while the button is still there keeps the same button and only disables it,
        ' because permission is False. The height of 110 is that large button's bottom (50 + 50)
        ' plus 10, not the closed height of 200 passed here.
        hidder.HideContent(False, _data, _container, 200, NewConfig())

        Assert.Same(first, Buttons().Single())
        Assert.False(first.Enabled)
        Assert.Equal(110, _container.Height)

        ' Granting permission on a later call enables the same button again.
        hidder.HideContent(True, _data, _container, 40, NewConfig())
        Assert.True(first.Enabled)
        first.PerformClick()
        ' Once the button has been revealed it is gone, so hiding again must create a new one.
        hidder.HideContent(True, _data, _container, 40, NewConfig())
        Assert.NotSame(first, Buttons().Single())
        Assert.False(_data.Visible)
    End Sub

    <Fact>
    Public Sub HideContent_WithoutPermissionRevealsOnlyOncePermitted()
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(False, _data, _container, 40, NewConfig())
        Buttons().Single().PerformClick()
        ' A click while permission is withheld neither reveals the data nor saves a log.
        Assert.False(_data.Visible)
        Assert.Empty(SavedLogs())

        hidder.HideContent(True, _data, _container, 40, NewConfig())
        Buttons().Single().PerformClick()
        Assert.True(_data.Visible)
        Assert.Single(SavedLogs())
    End Sub

    <Fact>
    Public Sub Dispose_ShowsEveryHiddenControlAndRestoresHeights()
        Dim other As Panel = Host(New Panel With {.Height = 250})
        Dim otherData As New Panel With {.Top = 100}
        other.Controls.Add(otherData)
        Dim hidder As New ControlsHidder(LogsFile)
        hidder.HideContent(True, _data, _container, 40, NewConfig())
        hidder.HideContent(True, otherData, other, 40, NewConfig())
        ' Disposing undoes every hide the hidder made, across both containers, and gives each
        ' container back the height it had before its first hide.
        hidder.Dispose()

        Assert.True(_data.Visible AndAlso otherData.Visible)
        Assert.Equal({300, 250}, {_container.Height, other.Height})
    End Sub
End Class
