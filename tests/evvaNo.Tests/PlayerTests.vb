''' <summary>
''' The storyboard, playback, navigation, zoom and queries, through JPGplayerUI.
''' </summary>
Public Class PlayerTests
    ''' <summary>
    ''' Hosts a 400 by 300 player on camera 1 of a fresh job and lets it draw before returning it.
    ''' </summary>
    Private Function LoadedPlayer(ByVal sRun As String) As JPGplayerUI
        Dim p As New JPGplayerUI With {.Size = New Size(400, 300)}
        Host(p)
        Assert.True(p.LoadPlayer(MakeJob(NewFolder(), sRun), 1))
        Pump(200)
        Return p
    End Function

    <Fact>
    Public Sub LoadPlayer_PlacesFramesAndDrawsTheFirst()
        Dim sDir As String = NewFolder()
        Dim p As New JPGplayerUI With {.Size = New Size(400, 300)}
        Host(p)
        Assert.True(p.LoadPlayer(MakeJob(sDir, "StoryRun"), 1))
        Pump(200)
        ' LoadPlayer writes one CSV row per frame: the image name without extension, then X, Y and
        ' chainage in fields 2 to 4; each row is 1 further north and 1 further in chainage than
        ' the one before.
        Dim aRows = ReadCSV(sDir & "/job.CSV")
        Assert.Equal(10, aRows.Count)
        For i As Integer = 0 To 9
            Assert.Equal("StoryRun_" & i.ToString("000000") & "_2026 06 18 13-23-23-" & (i * 100).ToString("000"), aRows(i)(0))
            Assert.Equal("1000.000", aRows(i)(2))
            Assert.Equal((2030 + i).ToString("0.000"), aRows(i)(3))
            Assert.Equal(30 + i, CDbl(aRows(i)(4)), 6)
        Next
        ' Frame info is cached in the stream folder as FrameInfo.txt.
        Assert.True(IO.File.Exists(StreamFolder("StoryRun") & "/FrameInfo.txt"))
        Assert.Equal(10, p.GetFrameCount())
        Assert.EndsWith("StoryRun_000000_2026 06 18 13-23-23-000.jpg", p.GetLoadedImageName())
        Assert.StartsWith("StoryRun_000000_", p.lblFrameInfo.Text)
        Assert.Equal(Color.Black.ToArgb(), ScreenPixel(p.picJPG, 50, 150).ToArgb())
    End Sub

    <Fact>
    Public Sub LoadPlayer_WithNoImagesReturnsFalse()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "StoryEmpty")
        ' Pointing the first stream at a zip that doesn't exist leaves no images, so LoadPlayer
        ' returns False.
        pelritoUtils.SetSetting("VS1MPG", sDir & "/Missing.zip", sInfo)
        Assert.False(New JPGplayerUI().LoadPlayer(sInfo, 1))
    End Sub

    <Fact>
    Public Sub SpaceKeyPlaysAtTheSpeedsJumpAndPauses()
        Dim p As JPGplayerUI = LoadedPlayer("PlayRun")
        ' At speed 9 the first frame change seen is straight to frame 2, and a second Space stops
        ' playback there.
        p.Setplaybackspeed(9)
        Raise(p.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Space))
        Dim dtEnd As Date = Date.Now.AddSeconds(3)
        While FrameOf(p) = 0 And Date.Now < dtEnd
            Pump(5)
        End While
        Raise(p.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Space))
        Assert.Equal(2, FrameOf(p))
        Pump(400)
        Assert.Equal(2, FrameOf(p))
    End Sub

    <Fact>
    Public Sub KeysWheelAndCallsDrawTheFrameAskedFor()
        Dim p As JPGplayerUI = LoadedPlayer("NavigateRun")
        HoldKeys(Keys.None)
        Raise(p.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Right))
        Assert.Equal(1, FrameOf(p))
        Raise(p.picJPG, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
        Assert.Equal(2, FrameOf(p))
        Raise(p.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Left))
        Assert.Equal(1, FrameOf(p))
        ' AdvanceFrame and QuickFrameAdvance step relative to the current frame; SetSpecificFrame
        ' jumps to an absolute one.
        p.AdvanceFrame(3)
        Assert.Equal(4, FrameOf(p))
        p.QuickFrameAdvance(-2)
        Assert.Equal(2, FrameOf(p))
        p.SetSpecificFrame(7)
        Assert.Equal(7, FrameOf(p))
        ' Frame times run one hour ahead of the fix times, so the lookup adds the hour; a time two
        ' hours on lies after every frame and returns False.
        Assert.True(p.FindFrameTime(FirstFix.AddHours(1).AddSeconds(3.2)))
        Assert.Equal(3, FrameOf(p))
        Assert.False(p.FindFrameTime(FirstFix.AddHours(2)))
    End Sub

    <Fact>
    Public Sub ExactFrameSyncFindsTheChainageGoingForwardAndBack()
        Dim p As JPGplayerUI = LoadedPlayer("NavigateSync")
        ' Frames sit at chainages 30 to 39, and each target lands on the first frame at or past
        ' it, going forward or back: 34.5 gives frame 5, 36.5 gives 7 and 31.5 gives 2, while 50,
        ' past the last frame, leaves the player on 2.
        For Each a As Double() In {New Double() {34.5, 5}, New Double() {36.5, 7}, New Double() {31.5, 2}, New Double() {50, 2}}
            p.ExactFrameSync(a(0))
            Assert.Equal(CInt(a(1)), FrameOf(p))
        Next
    End Sub

    <Fact>
    Public Sub CtrlWheelZoomsAboutTheCursorUntilTheFrameChanges()
        Dim p As JPGplayerUI = LoadedPlayer("ZoomRun")
        ' Pixel 120,150 is dark on the unzoomed frame and turns light once the view is zoomed in
        ' about the cursor at 300,150.
        Dim isWhite = Function() ScreenPixel(p.picJPG, 120, 150).GetBrightness() > 0.5
        Assert.False(isWhite())
        HoldKeys(Keys.Control)
        ' Twelve Ctrl wheel-downs zoom in without changing the frame; twelve wheel-ups then zoom
        ' back out.
        For i As Integer = 1 To 12
            Raise(p.picJPG, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 300, 150, -120))
        Next
        Pump(100)
        Assert.True(isWhite())
        Assert.Equal(0, FrameOf(p))
        For i As Integer = 1 To 12
            Raise(p.picJPG, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 300, 150, 120))
        Next
        Pump(100)
        Assert.False(isWhite())
        For i As Integer = 1 To 12
            Raise(p.picJPG, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 300, 150, -120))
        Next
        ' Releasing Ctrl keeps the zoom; moving to another frame resets it.
        HoldKeys(Keys.None)
        Pump(100)
        Assert.True(isWhite())
        p.AdvanceFrame(1)
        Pump(100)
        Assert.False(isWhite())
    End Sub

    ''' <summary>
    ''' Loads the job and returns each CSV row's chainage, rounded to 6 places.
    ''' </summary>
    Private Function Chainages(ByVal sInfo As String) As Double()
        Dim p As New JPGplayerUI
        Host(p)
        p.LoadPlayer(sInfo, 1)
        Return ReadCSV(IO.Path.ChangeExtension(sInfo, ".CSV")).Select(Function(r) Math.Round(CDbl(r(4)), 6)).ToArray()
    End Function

    <Fact>
    Public Sub FramesArePlacedBetweenFixesAndDroppedPastTheTrackAndBadGGALinesAreSkipped()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "StoryTrack", 0)
        ' Less the one-hour offset, frames fall 0.6 s after the first fix, 200 ms apart, and the
        ' track starts at 1 s moving 10 per second. Frames at 0.6, 0.8 and 1.0 s take chainage 0,
        ' the next four take 2, 4, 6 and 8, and the last three, past the track's end, are dropped.
        MakeFrames(StreamFolder("StoryTrack"), "StoryTrack", FirstFix.AddHours(1).AddSeconds(0.6), 10, 200)
        ' The bad lines are an RMC sentence, a GGA without its checksum and a GGA short of its Y
        ' and Z; none of them may change the chainages.
        Dim sBad As String = "$GPRMC,122320.00,A,5130.0000,N,00005.0000,W,0.0,0.0,180626,,,A*6B,1000.000,2900.000,25.1" & vbLf &
                             "$GPGGA,122320.50,5130.0000,N,00005.0000,W,1,08,0.9,25.1,M,34.0,M,,0000,1000.000,2500.000,25.1" & vbLf &
                             "$GPGGA,122320.70,5130.0000,N,00005.0000,W,1,08,0.9,25.1,M,34.0,M,,0000*47,1000.000" & vbLf
        WriteGGA(sDir & "/job.LOG", NorthRun(FirstFix.AddSeconds(1), 1), sBad)
        Assert.Equal({0, 0, 0, 2, 4, 6, 8}, Chainages(sInfo))
    End Sub

    <Fact>
    Public Sub GGATimesTakeTheGMTOffsetAcrossMidnight()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "StoryNight", 0)
        ' Frames just after midnight, less the one-hour offset, fall 3 s into a track starting at
        ' 23:00 the day before, giving 30, 31 and 32 at 10 per second; with offset 0 they fall
        ' past the track and no rows are written.
        MakeFrames(StreamFolder("StoryNight"), "StoryNight", New Date(2026, 6, 19, 0, 0, 3), 3, 100)
        WriteGGA(sDir & "/job.LOG", NorthRun(New Date(2026, 6, 18, 23, 0, 0), 20))
        Assert.Equal({30, 31, 32}, Chainages(sInfo))
        pelritoUtils.SetSetting("GMToffset", "0", sInfo)
        Assert.Empty(Chainages(sInfo))
    End Sub

    <Fact>
    Public Sub BmpIsChosenBeforeJpgAndFrameInfoIsBuiltOnce()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "StoryBmp", 4)
        ' The two bmp frames are chosen over the job's own four; after three more are added,
        ' reloading still counts two, because the frame info from the first load is reused.
        MakeFrames(StreamFolder("StoryBmp"), "StoryBmp", FirstFix.AddHours(1).AddSeconds(5), 2, 100, "bmp")
        Dim p As New JPGplayerUI
        Host(p)
        p.LoadPlayer(sInfo, 1)
        Assert.Equal(2, p.GetFrameCount())
        Assert.EndsWith("StoryBmp_000000_2026 06 18 13-23-25-000.bmp", p.GetLoadedImageName())
        MakeFrames(StreamFolder("StoryBmp"), "StoryBmp", FirstFix.AddHours(1).AddSeconds(6), 3, 100, "bmp")
        p.LoadPlayer(sInfo, 1)
        Assert.Equal(2, p.GetFrameCount())
    End Sub
End Class
