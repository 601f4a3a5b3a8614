''' <summary>
''' Loading a job, playback, sync, marking a point, centreline geometry and queries, through
''' MultiPlayerUI with its RemoteControlUI.
''' </summary>
Public Class MultiPlayerTests
    ''' <summary>
    ''' The centreline runs 300 due north from 1000,2000 and starts at chainage 1000, so a point at
    ''' 999,2100 has its foot 100 along and lies 1 to the left: chainage 1100, offset -1.
    ''' </summary>
    Private Const CL As String = "{""_FOID"":""CL1"",""STARTCHN"":""1000"",""_GEOM"":""LINESTRING (1000 2000, 1000 2300)""}"

    <Fact>
    Public Sub LoadInfoFile_CancelReturnsFalseAndAcceptLoadsThePlayers()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "LoadRun")
        AddCamera2(sInfo, "LoadCam2")
        Dim m As New MultiPlayerUI
        Host(m)
        ' Cancelling the setup form makes LoadInfoFile return False and leaves player 1 with no
        ' frames; accepting it on the second call loads both cameras.
        Answer(Function(f) TypeOf f Is frmVideoJobSetup, Sub(f) ClickLink(CType(f, frmVideoJobSetup).lnkAbort))
        Assert.False(m.LoadInfoFile(sDir & "/job.jfl"))
        Assert.Equal(0, m.myJPGplayer1.GetFrameCount())
        Answer(Function(f) TypeOf f Is frmVideoJobSetup, Sub(f) ClickLink(CType(f, frmVideoJobSetup).lnkAccept))
        Assert.True(m.LoadInfoFile(sDir & "/job.jfl"))
        Pump(300)
        Assert.Equal(10, m.myJPGplayer1.GetFrameCount())
        Assert.Equal(10, m.myJPGplayer2.GetFrameCount())
        Assert.Equal(0, m.myJPGplayer3.GetFrameCount())
        Assert.False(m.myJPGplayer3.Visible)
        ' With two cameras the third player is hidden, and the second takes half of the height
        ' left after 80, less 10.
        Assert.Equal(CInt((m.Height - 80) / 2) - 10, m.myJPGplayer2.Height)
        Assert.Equal(1, m.PlayState(1))
        Pump(400)
        m.PlayState(0)
        Assert.True(FrameOf(m.myJPGplayer1) > 0)
        Assert.True(FrameOf(m.myJPGplayer2) > 0)
    End Sub

    <Fact>
    Public Sub LinkAndPlayStatePlayPauseAndTheEndPausesAll()
        Dim m As MultiPlayerUI = LoadedMulti(MakeJob(NewFolder(), "PlayMulti"))
        Dim p As JPGplayerUI = m.myJPGplayer1
        Assert.Equal(0, m.PlayState(-1))
        ClickLink(m.myRemoteControl.lnkPlay)
        Assert.Equal(1, m.PlayState(-1))
        ' An unknown state request returns -1 and leaves playback running, since the next link
        ' click pauses it.
        Assert.Equal(-1, m.PlayState(7))
        Pump(400)
        ClickLink(m.myRemoteControl.lnkPlay)
        Assert.Equal(0, m.PlayState(-1))
        Dim iFrame As Integer = FrameOf(p)
        Assert.True(iFrame > 0)
        Pump(400)
        Assert.Equal(iFrame, FrameOf(p))
        Assert.Equal(1, m.PlayState(1))
        ' Resumes play and waits, for up to five seconds, until reaching the last frame pauses
        ' everything; frame 9 is the last of the ten.
        Dim dtEnd As Date = Date.Now.AddSeconds(5)
        While m.PlayState(-1) = 1 And Date.Now < dtEnd
            Pump(20)
        End While
        Assert.Equal(0, m.PlayState(-1))
        Assert.Equal(9, FrameOf(p))
    End Sub

    <Fact>
    Public Sub EachFrameOfPlayer1MovesTheRemoteAndPlayer2AndRaisesThePosition()
        Dim sInfo As String = MakeJob(NewFolder(), "NavigateMulti")
        AddCamera2(sInfo, "NavigateCam2")
        Dim m As MultiPlayerUI = LoadedMulti(sInfo)
        Dim aPos As New List(Of String)
        AddHandler m.eNewVideoPosition, Sub(i, x, y) aPos.Add(i & ":" & x.ToString("0.000") & "," & y.ToString("0.000"))
        ' Frame 5 is stored at 1000,2035, since rows step 1 north per frame, so one position event
        ' for camera 1 reports it; player 2 follows to frame 5, the bar reads frame+1 = 6 of 10,
        ' and the label shows the frame's time, 500 ms after frame 0.
        m.myJPGplayer1.SetSpecificFrame(5)
        Assert.Equal({"1:1000.000,2035.000"}, aPos)
        Assert.Equal(5, FrameOf(m.myJPGplayer2))
        Assert.Equal(6, m.myRemoteControl.prgPlayback.Value)
        Assert.Equal(10, m.myRemoteControl.prgPlayback.Maximum)
        Assert.Equal("13:23:23.500", m.myRemoteControl.lblTime.Text)
    End Sub

    <Fact>
    Public Sub ShiftMoveDrawsTheGuideAndShiftClickRecordsThePoint()
        Dim sDir As String = NewFolder()
        Dim m As MultiPlayerUI = LoadedMulti(MakeJob(sDir, "MarkRun", 10, WriteCL(sDir, CL)))
        Dim pic As PictureBox = m.myJPGplayer1.picJPG
        Dim aRec As New List(Of Double())
        AddHandler m.eRecordVideoPosition, Sub(i, x, y, c, o) aRec.Add(New Double() {i, Math.Round(x, 6), Math.Round(y, 6), Math.Round(c, 6), Math.Round(o, 6)})
        ' Holding Shift while moving over the picture draws an aqua guide along the cursor's row,
        ' checked at x=100, left of the cursor.
        Dim iY As Integer = CInt(pic.Height * 0.8)
        HoldKeys(Keys.Shift)
        Raise(pic, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 200, iY, 0))
        Assert.Equal(Color.Aqua.ToArgb(), ScreenPixel(pic, 100, iY).ToArgb())
        ' Shift with a left click records the point and copies the main image to the cache
        ' preview; a direct RaiseRecordingEvent records without writing the preview.
        Raise(pic, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, CInt(pic.Width * 0.9), iY, 0))
        HoldKeys(Keys.None)
        Dim sPreview As String = sDir & "/home/Daldarix/Cache/pelritoPreview.JPG"
        Assert.Equal(IO.File.ReadAllBytes(m.GetMainImageName()), IO.File.ReadAllBytes(sPreview))
        IO.File.Delete(sPreview)
        m.RaiseRecordingEvent(999, 2100)
        Assert.False(IO.File.Exists(sPreview))
        ' The clicked point 1002,2031 is 31 along the line and 2 to its right, giving chainage
        ' 1031 and offset 2; right of travel is positive.
        Assert.Equal({New Double() {2, 1002, 2031, 1031, 2}, New Double() {2, 999, 2100, 1100, -1}}, aRec)
    End Sub

    <Fact>
    Public Sub RecordedChainageTakesStartChnOnlyWithACentreline()
        ' Without a centreline, chainage and offset both come back -1; a centreline without
        ' STARTCHN gives the bare distance along it, 100, with offset -1.
        For Each a As String() In {New String() {"", "-1,-1"}, New String() {CL.Replace("""STARTCHN"":""1000"",", ""), "100,-1"}}
            Dim sDir As String = NewFolder()
            Dim m As MultiPlayerUI = LoadedMulti(MakeJob(sDir, "MarkCl", 1, If(a(0) = "", "", WriteCL(sDir, a(0)))))
            Dim sRec As String = ""
            AddHandler m.eRecordVideoPosition, Sub(i, x, y, c, o) sRec = c & "," & o
            m.RaiseRecordingEvent(999, 2100)
            Assert.Equal(a(1), sRec)
        Next
    End Sub

    <Fact>
    Public Sub ExtractAlignementGeomFollowsTheCentrelineAtTheOffset()
        Dim sDir As String = NewFolder()
        Dim sBent As String = "{""_FOID"":""CL2"",""STARTCHN"":""1000"",""_GEOM"":""LINESTRING (1000 2000, 1000 2010, 1010 2010)""}"
        Dim m As MultiPlayerUI = LoadedMulti(MakeJob(sDir, "GeometryRun", 1, WriteCL(sDir, sBent)))
        Dim aPts As New List(Of dPT3d) From {New dPT3d()}
        ' The bent line runs north 10 then east 10; from chainage 1000 to 1015 at offset 2, the
        ' start and the corner move east, because the corner takes the first leg's bearing, and
        ' the end, 5 along the east leg, moves south. The seed point is gone, so the list is
        ' cleared first, and with no centreline it ends empty.
        m.ExtractAlignementGeom(1000, 1015, 2, aPts)
        Assert.Equal({"1002,2000", "1002,2010", "1005,2008"}, aPts.Select(Function(p) Math.Round(p.X, 6) & "," & Math.Round(p.Y, 6)))
        Dim mNone As MultiPlayerUI = LoadedMulti(MakeJob(NewFolder(), "GeometryNone", 1))
        mNone.ExtractAlignementGeom(1000, 1015, 2, aPts)
        Assert.Empty(aPts)
    End Sub

    <Fact>
    Public Sub QueriesTellTheFrameOnScreenAndTheCount()
        Dim m As MultiPlayerUI = LoadedMulti(MakeJob(NewFolder(), "QueryRun"))
        ' GetMainImageName gives the full path of player 1's frame on screen, and that file
        ' exists.
        m.myJPGplayer1.SetSpecificFrame(3)
        Assert.EndsWith("QueryRun_000003_2026 06 18 13-23-23-300.jpg", m.GetMainImageName())
        Assert.True(IO.File.Exists(m.GetMainImageName()))
        Assert.Equal(10, m.myJPGplayer1.GetFrameCount())
    End Sub
End Class
