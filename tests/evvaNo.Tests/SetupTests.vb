''' <summary>
''' Job setup, the image stream and the references, through frmVideoJobSetup.
''' </summary>
Public Class SetupTests
    ''' <summary>
    ''' Builds the setup form for a job file without showing it; myInit reads the stored settings
    ''' into the controls.
    ''' </summary>
    Private Function SetupOn(ByVal sInfo As String) As frmVideoJobSetup
        Dim f As New frmVideoJobSetup
        f.myInit(sInfo)
        Return f
    End Function

    <Fact>
    Public Sub ShowsTheStoredSettingsAndAcceptWritesThemBack()
        Dim sInfo As String = NewFolder() & "/job.info"
        pelritoUtils.SetSetting("NumVideos", "0", sInfo)
        pelritoUtils.SetSetting("VS2MPG", "cam2.zip", sInfo)
        pelritoUtils.SetSetting("FPS", "10", sInfo)
        Dim f As frmVideoJobSetup = SetupOn(sInfo)
        Dim sShown As String = ""
        ' A stored NumVideos of 0 shows as 1, the GMT offset defaults to +1 and the first log to
        ' the job's .LOG; camera 2's stream shows blank and its group stays hidden until three
        ' cameras are picked.
        Answer(Function(x) x Is f, Sub(x)
                                       sShown = String.Join("|", f.cboNumVideos.Text, f.txtGMToffset.Text, f.txtLog1.Text, f.txtStream2.Text, f.txtFPS.Text, f.GroupBox2.Visible)
                                       f.cboNumVideos.SelectedIndex = 2
                                       sShown &= "|" & f.GroupBox2.Visible
                                       f.txtStartTime1.Text = "13:23:23.000"
                                       ClickLink(f.lnkAccept)
                                   End Sub)
        f.ShowDialog()
        Assert.Equal(String.Join("|", "1", "+1", IO.Path.ChangeExtension(sInfo, ".LOG"), "", "10", False, True), sShown)
        Assert.True(f.bAccepted)
        ' Accept writes every field back, so the blank camera 2 stream clears VS2MPG and CL is
        ' written empty.
        For Each a As String() In {New String() {"NumVideos", "3"}, New String() {"GMToffset", "+1"}, New String() {"VS1Log", IO.Path.ChangeExtension(sInfo, ".LOG")},
                                   New String() {"VS1StartTime", "13:23:23.000"}, New String() {"VS2MPG", ""}, New String() {"FPS", "10"}, New String() {"CL", ""}}
            Assert.Equal(a(1), pelritoUtils.GetSetting(a(0), sInfo, "missing"))
        Next
        ' With NumVideos now 3, the stored camera 2 stream is shown.
        pelritoUtils.SetSetting("VS2MPG", "cam2.zip", sInfo)
        Assert.Equal("cam2.zip", SetupOn(sInfo).txtStream2.Text)
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Dim sInfo As String = NewFolder() & "/job.info"
        pelritoUtils.SetSetting("GMToffset", "-3", sInfo)
        Dim sBefore As String = IO.File.ReadAllText(sInfo)
        Dim f As frmVideoJobSetup = SetupOn(sInfo)
        Answer(Function(x) x Is f, Sub(x)
                                       f.txtGMToffset.Text = "+5"
                                       ClickLink(f.lnkAbort)
                                   End Sub)
        f.ShowDialog()
        Assert.False(f.bAccepted)
        ' Cancelling leaves the job file's text as it was, even with an edited field.
        Assert.Equal(sBefore, IO.File.ReadAllText(sInfo))
    End Sub

    <Fact>
    Public Sub LocateUnpacksTheStreamFlatAndFillsTheStartTime()
        Dim sDir As String = NewFolder()
        Dim sZip As String = MakeZip(sDir & "/StreamRun.zip", "StreamRun", FirstFix, 3)
        Dim f As frmVideoJobSetup = SetupOn(sDir & "/job.info")
        f.Show()
        ' Picking a zip unpacks its three frames flat into the stream folder and fills the start
        ' time from the first frame's creation time.
        AnswerFileDialog("Select Primary Image Stream", sZip)
        ClickLink(f.lnkBrowse1)
        Dim sFirst As String = StreamFolder("StreamRun") & "/StreamRun_000000_2026 06 18 12-23-20-000.jpg"
        Assert.Equal(sZip, f.txtStream1.Text)
        Assert.Equal(3, IO.Directory.GetFiles(StreamFolder("StreamRun")).Length)
        Assert.Equal(IO.File.GetCreationTime(sFirst).ToString("HH:mm:ss.fff"), f.txtStartTime1.Text)
        f.txtStartTime1.Text = ""
        f.txtStream1.Text = StreamFolder("StreamRun")
        ' Typing a folder and leaving the box asks a question titled evvaNo; answering Yes refills
        ' the emptied start time the same way.
        Answer(Function(x) x.Text = "evvaNo", Sub(x) PressButton(x, "Yes"))
        Raise(f.txtStream1, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(IO.File.GetCreationTime(sFirst).ToString("HH:mm:ss.fff"), f.txtStartTime1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub AnUnreadableZipShowsErrorAndAFilledFolderIsNotUnpackedAgain()
        Dim sDir As String = NewFolder()
        IO.File.WriteAllText(sDir & "/StreamBad.zip", "not a zip")
        Dim sZip As String = MakeZip(sDir & "/StreamKept.zip", "StreamKept", FirstFix, 2)
        IO.Directory.CreateDirectory(StreamFolder("StreamKept"))
        IO.File.WriteAllText(StreamFolder("StreamKept") & "/old.txt", "")
        Dim f As frmVideoJobSetup = SetupOn(sDir & "/job.info")
        f.Show()
        ' A file that isn't a zip shows Error Unpacking and leaves the start time blank.
        AnswerFileDialog("Select Secondary Image Stream", sDir & "/StreamBad.zip")
        ClickLink(f.lnkBrowse2)
        Assert.Equal("Error Unpacking", f.lblWait.Text)
        Assert.True(f.lblWait.Visible)
        Assert.Equal("", f.txtStartTime2.Text)
        ' A stream folder that already holds files is not unpacked into again, so only old.txt
        ' remains.
        AnswerFileDialog("Select Secondary Image Stream", sZip)
        ClickLink(f.lnkBrowse2)
        Assert.Equal({"old.txt"}, IO.Directory.GetFiles(StreamFolder("StreamKept")).Select(Function(s) IO.Path.GetFileName(s)))
        f.Close()
    End Sub

    <Fact>
    Public Sub LocateReferencesAppendsTheCentrelineToTheJobOnce()
        Dim sDir As String = NewFolder()
        Dim sCL As String = WriteCL(sDir, "{""_FOID"":""CL1"",""STARTCHN"":""1000"",""_GEOM"":""LINESTRING (1000 2000, 1000 2300)""}")
        Dim f As frmVideoJobSetup = SetupOn(sDir & "/job.info")
        f.Show()
        Dim iBoxes As Integer = 0
        ' Locating the same centreline twice shows the message box only the first time, and the
        ' job's JFL gets the centreline file's lines after its first, just once.
        For i As Integer = 1 To 2
            AnswerFileDialog("Select Alignment Reference", sCL)
            Dim t As Timer = Answer(Function(x) x.Text = "evvaNo", Sub(x)
                                                                      iBoxes += 1
                                                                      PressButton(x, "OK")
                                                                  End Sub)
            ClickLink(f.lnkLocateCl)
            t.Stop()
        Next
        Assert.Equal(1, iBoxes)
        Assert.Equal(sCL, f.txtCL.Text)
        Assert.Equal(IO.File.ReadAllLines(sCL).Skip(1), IO.File.ReadAllLines(sDir & "/job.JFL"))
        IO.File.WriteAllText(sDir & "/survey.kmz", "")
        ' The chosen reflectivity survey file is shown in its box.
        AnswerFileDialog("Select Reflectivity Survey Results", sDir & "/survey.kmz")
        ClickLink(f.lnkLocateReflectKML)
        Assert.Equal(sDir & "/survey.kmz", f.txtReflectKML.Text)
        f.Close()
    End Sub
End Class
