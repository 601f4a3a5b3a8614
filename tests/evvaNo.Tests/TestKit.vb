Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test data in the README's input forms, and ways to drive the controls as a person would.
''' </summary>
Friend Module TestKit
    ''' <summary>A north run along X = 1000 from Y = 2000 at 10 a second, fixes from 12:23:20 GMT.</summary>
    Public ReadOnly FirstFix As New Date(2026, 6, 18, 12, 23, 20)

    ''' <summary>A new folder for one test; XDG_CONFIG_HOME moves the per-user data folder there.</summary>
    Public Function NewFolder() As String
        Dim s As String = IO.Path.Combine(IO.Path.GetTempPath(), "evvaNoTests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(s)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", s & "/home")
        Return s
    End Function

    ''' <summary>Images named run_NNNNNN_yyyy MM dd HH-mm-ss-fff.ext, black left and white right.</summary>
    Public Sub MakeFrames(ByVal sFolder As String, ByVal sRun As String, ByVal dtFirst As Date, ByVal iCount As Integer, ByVal iStepMs As Integer, Optional ByVal sExt As String = "jpg")
        IO.Directory.CreateDirectory(sFolder)
        For i As Integer = 0 To iCount - 1
            Using bm As New Bitmap(40, 30)
                Using g As Graphics = Graphics.FromImage(bm)
                    g.Clear(Color.White)
                    g.FillRectangle(Brushes.Black, 0, 0, 20, 30)
                End Using
                Dim sName As String = sRun & "_" & i.ToString("000000") & "_" & dtFirst.AddMilliseconds(i * iStepMs).ToString("yyyy MM dd HH-mm-ss-fff")
                bm.Save(IO.Path.Combine(sFolder, sName & "." & sExt), If(sExt = "bmp", Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Jpeg))
            End Using
        Next
    End Sub

    ''' <summary>The unpacked stream folder that LoadPlayer reads for a zip of that name.</summary>
    Public Function StreamFolder(ByVal sRun As String) As String
        Return pelritoUtils.GetTempFolder() & "/Video/" & sRun
    End Function

    Public Function MakeZip(ByVal sZip As String, ByVal sRun As String, ByVal dtFirst As Date, ByVal iCount As Integer) As String
        Dim sImages As String = IO.Path.Combine(IO.Path.GetDirectoryName(sZip), "images")
        MakeFrames(sImages, sRun, dtFirst, iCount, 100)
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddDirectory(sImages, "frames")
            zip.Save(sZip)
        End Using
        Return sZip
    End Function

    ''' <summary>GGA lines with X, Y, Z after the checksum; each fix is (GMT time, X, Y).</summary>
    Public Sub WriteGGA(ByVal sFile As String, ByVal aFixes As IEnumerable(Of Tuple(Of Date, Double, Double)), Optional ByVal sExtra As String = "")
        Dim sw As New IO.StreamWriter(sFile)
        sw.Write(sExtra)
        For Each f In aFixes
            sw.WriteLine("$GPGGA," & f.Item1.ToString("HHmmss.ff") & ",5130.0000,N,00005.0000,W,1,08,0.9,25.1,M,34.0,M,,0000*47," & f.Item2.ToString("0.000") & "," & f.Item3.ToString("0.000") & ",25.1")
        Next
        sw.Close()
    End Sub

    Public Function NorthRun(ByVal dtFrom As Date, ByVal iSeconds As Integer) As IEnumerable(Of Tuple(Of Date, Double, Double))
        Return Enumerable.Range(0, iSeconds + 1).Select(Function(i) Tuple.Create(dtFrom.AddSeconds(i), 1000.0, 2000.0 + 10 * i))
    End Function

    ''' <summary>A one-camera job in sDir: frames from 13:23:23.000 local (+1 h) every 100 ms.</summary>
    Public Function MakeJob(ByVal sDir As String, ByVal sRun As String, Optional ByVal iFrames As Integer = 10, Optional ByVal sCL As String = "") As String
        Dim sInfo As String = IO.Path.Combine(sDir, "job.info")
        MakeFrames(StreamFolder(sRun), sRun, FirstFix.AddHours(1).AddSeconds(3), iFrames, 100)
        WriteGGA(IO.Path.Combine(sDir, "job.LOG"), NorthRun(FirstFix, 20))
        Dim aSettings As String()() = {New String() {"NumVideos", "1"}, New String() {"GMToffset", "+1"}, New String() {"FPS", "5"}, New String() {"CL", sCL},
                                       New String() {"VS1MPG", sDir & "/" & sRun & ".zip"}, New String() {"VS1Log", sDir & "/job.LOG"}}
        For Each a In aSettings
            pelritoUtils.SetSetting(a(0), a(1), sInfo)
        Next
        Return sInfo
    End Function

    '''<summary>The frame number in the name of the frame a player shows.</summary>
    Public Function FrameOf(ByVal p As JPGplayerUI) As Integer
        Return pelritoUtils.getCSVFieldI(1, IO.Path.GetFileName(p.GetLoadedImageName()), "_")
    End Function

    '''<summary>MultiPlayerUI loaded as a host does, with Accept pressed in the setup dialog.</summary>
    Public Function LoadedMulti(ByVal sInfo As String) As MultiPlayerUI
        Dim m As New MultiPlayerUI
        Host(m)
        Answer(Function(f) TypeOf f Is frmVideoJobSetup, Sub(f) ClickLink(CType(f, frmVideoJobSetup).lnkAccept))
        Assert.True(m.LoadInfoFile(sInfo))
        Pump(300)
        Return m
    End Function

    '''<summary>Camera 2 on the same log, its frames 50 ms after camera 1's.</summary>
    Public Sub AddCamera2(ByVal sInfo As String, ByVal sRun As String)
        MakeFrames(StreamFolder(sRun), sRun, FirstFix.AddHours(1).AddSeconds(3.05), 10, 100)
        pelritoUtils.SetSetting("NumVideos", "2", sInfo)
        pelritoUtils.SetSetting("VS2MPG", sRun & ".zip", sInfo)
        pelritoUtils.SetSetting("VS2Log", pelritoUtils.GetSetting("VS1Log", sInfo), sInfo)
    End Sub

    Public Function WriteCL(ByVal sDir As String, ByVal sLine As String) As String
        IO.File.WriteAllText(sDir & "/ref.jfl", "{""header"":""CL reference""}" & vbLf & sLine & vbLf & "{""_FOID"":""SIGN7"",""_GEOM"":""POINT (1000 2100)""}" & vbLf)
        Return sDir & "/ref.jfl"
    End Function

    Public Function ReadCSV(ByVal sFile As String) As List(Of String())
        Return IO.File.ReadAllLines(sFile).Skip(1).Select(Function(s) s.Split(","c)).ToList()
    End Function

#Region "Driving the controls"
    Public Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.Size = New Size(c.Width + 40, c.Height + 60), .StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}
        f.Controls.Add(c)
        f.Show()
        Pump(300)
        Return f
    End Function

    Public Sub Pump(ByVal iMs As Integer)
        pelritoUtils.pauseForSecs(iMs / 1000)
    End Sub

    ''' <summary>Calls a control's protected On... method, as the window would on a real event.</summary>
    Public Sub Raise(ByVal c As Control, ByVal sMethod As String, ByVal e As EventArgs)
        c.GetType().GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {e})
    End Sub

    Public Sub ClickLink(ByVal lnk As LinkLabel)
        Raise(lnk, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(lnk.Links(0)))
    End Sub

    ''' <summary>Holds Shift or Control down in the X11 keyboard state, as a key press would.</summary>
    Public Sub HoldKeys(ByVal k As Keys)
        Dim drv As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetField("driver", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim kb As Object = drv.GetType().GetField("Keyboard", BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(drv)
        Dim table As Byte() = kb.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(kb)
        table(Keys.ShiftKey) = If(k = Keys.Shift, &H80, 0)
        table(Keys.ControlKey) = If(k = Keys.Control, &H80, 0)
    End Sub

    ''' <summary>Answers the next modal window whose title passes bMatch, from a timer.</summary>
    Public Function Answer(ByVal bMatch As Func(Of Form, Boolean), ByVal onShown As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Visible AndAlso bMatch(f) Then
                                       t.Stop()
                                       onShown(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Public Sub AnswerFileDialog(ByVal sTitle As String, ByVal sFile As String)
        Answer(Function(f) f.Text = sTitle, Sub(f)
                                                All(f).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = sFile
                                                PressButton(f, "Open")
                                            End Sub)
    End Sub

    ''' <summary>Clicks the button of a message box or file dialog whose text starts with sButton.</summary>
    Public Sub PressButton(ByVal f As Control, ByVal sButton As String)
        For Each c As Control In All(f)
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "").StartsWith(sButton) Then CType(c, Button).PerformClick() : Exit Sub
        Next
    End Sub

    Public Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>The colour on screen at a point of a control.</summary>
    Public Function ScreenPixel(ByVal c As Control, ByVal x As Integer, ByVal y As Integer) As Color
        Using bm As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bm)
                g.CopyFromScreen(c.PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            End Using
            Return bm.GetPixel(0, 0)
        End Using
    End Function
#End Region
End Module
