' Plays a folder of cached BMP or JPG frames as a position-tagged video inside a user control.
' LoadPlayer reads settings, builds or reuses FrameInfo.txt with one time per frame, places each
' frame by interpolating between $GPGGA fixes in the camera log, and converts that point to a
' chainage along a route read from the VS1Log file. The resulting _StoryBoard list is the index
' space every other method works in. LoadImage is the single path for showing a frame: it paints
' onto a cached Graphics of picJPG and raises eFrameSync, and the play timer, keys, mouse wheel
' and public seek methods all go through it. Zoom and Shift-line overlays redraw the current frame
' through LoadPictureBox, using the zoom fields they share.
Imports pelritoMaths

Public Class JPGplayerUI

#Region "EVENTS"
    Public Event eFrameAdvance(ByVal iNewFrame As Integer, ByVal iFrameJump As Integer)
    Public Event eFrameSync(ByVal iNewFrame As Integer, ByVal dChn As Double, ByVal dPT As dPT3d, ByVal dtTime As Date)
    Public Event eFrameClick(ByVal dPT As dPT3d, ByVal sFrameFile As String)
    Public Event eEndOfVideo()
#End Region
    Private Class clsFrameInfo
        Public sFile As String
        Public dtTime As Date
        Public dChn As Double
        Public dSpeed As Double
        Public dPt As dPT3d
    End Class
    Private Class trackNode
        Public dPt As dPT3d
        Public dtTime As Date
    End Class
    ''' <summary>
    ''' Route polyline from the VS1Log file, thinned to points more than 2 units apart. Chainage of
    ''' every frame is measured along it, and when it is empty frames are kept with zero position
    ''' and chainage.
    ''' </summary>
    Private _PrimaryRouteTaken As New List(Of dPT3d)
    ''' <summary>
    ''' One entry per FrameInfo.txt line that could be placed. Lines are skipped when interpolation
    ''' or chainage fails, so an index here is not a line number of that file.
    ''' </summary>
    Private _StoryBoard As New List(Of clsFrameInfo)
    Private _sFolder As String
    Private _iLoadedImageNum As Integer
    ''' <summary>
    ''' Set on the first Ctrl+wheel and not cleared by any code shown, so later frames draw through
    ''' the zoom branch of LoadPictureBox.
    ''' </summary>
    Private _bZooming As Boolean
    ''' <summary>
    ''' Frames moved per play-timer tick; set by Setplaybackspeed.
    ''' </summary>
    Private _iJump As Integer
    Private _bIsVideoBased As Boolean
    Private _sEXT As String         'extension of image files (no ".") JPG or BMP
    Private _bPlaying As Boolean
    ''' <summary>
    ''' Graphics created once from picJPG and reused for every draw. Resize disposes it so the next
    ''' draw recreates it at the new size.
    ''' </summary>
    Private _g As Graphics
    Private _dFPS As Double
    ''' <summary>
    ''' True while a Shift line is painted over the frame, so MouseMove knows to redraw the image to
    ''' erase it after Shift is released.
    ''' </summary>
    Private _bLinedrawn As Boolean
    Private _ptZoomFocus As Point
    Private _dZoomFactor As Double
    Private _b12HrOffset As Boolean

    ''' <summary>
    ''' Taking focus here and on MouseEnter lets the picture box receive mouse wheel events, which
    ''' WinForms sends to the focused control.
    ''' </summary>
    Private Sub picJPG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picJPG.Click
        picJPG.Focus()
    End Sub

    ''' <summary>
    ''' Draws the image file stretched to fill pic while keeping its aspect. The source rectangle is
    ''' always the image width by a height matching the box's aspect, centred on the image. Example:
    ''' an 800x600 image in an 800x400 box gives fraction 2 and iHeight 400, so the source is y 100
    ''' to 500, cropping 100 px top and bottom. Returns False only for a missing file or a load or
    ''' draw exception.
    ''' </summary>
    Private Function LoadPictureBox(ByVal pic As System.Windows.Forms.PictureBox, ByVal sPreviewFile As String) As Boolean
        If Not IO.File.Exists(sPreviewFile) Then
            Return False
        End If

        ' Files under 10 bytes count as success without drawing, so the previous picture stays on
        ' screen.
        If (pelritoUtils.GetFileLength(sPreviewFile) < 10) Then
            'This JPG is a placeholder for video simulation
            Return True
        End If

        Try
            ' Reading the bytes into a MemoryStream first means the Bitmap does not hold the image
            ' file open.
            Dim oBM As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(sPreviewFile)))
            If (_g Is Nothing) Then
                _g = pic.CreateGraphics()
            End If

            Dim ptWidthHeightImageCentre As New Point(oBM.Width / 2, oBM.Height / 2)

            'Scale up image to fit area
            Dim fraction As Double = pic.Width / pic.Height      '0.8=84 width is on a height of 105
            'Now adjust the image centre point if zooming in/out
            Dim iHeight As Integer = CInt(oBM.Width / fraction)
            Dim rSource, rTarget As Rectangle
            ' Zoom maps the mouse focus to a range of -1 to 1 from the box centre, finds the
            ' matching image point, then takes a source rectangle of size width/zoom by
            ' iHeight/zoom. The focus is remapped to 0 to 1 so it keeps the same relative spot
            ' inside that rectangle. Example: a focus at the box centre gives 0, then 0.5, so the
            ' rectangle is centred on the image centre.
            If _bZooming Then
                Dim dNewWidth As Double = oBM.Width / _dZoomFactor
                Dim dNewHeight As Double = iHeight / _dZoomFactor
                Dim dScreenPercentageX As Double = (_ptZoomFocus.X - (pic.Width / 2)) / (pic.Width / 2)  'pointof zom is in right half of screen
                Dim dScreenPercentageY As Double = (_ptZoomFocus.Y - (pic.Height / 2)) / (pic.Height / 2)
                Dim ptZoomProp As Point
                ptZoomProp.X = (oBM.Width / 2) + (dScreenPercentageX * (oBM.Width / 2))   'bottom right but 30% image height outside of view sotry top left at 15%
                ptZoomProp.Y = (oBM.Height / 2) + (dScreenPercentageY * (oBM.Width / fraction) / 2) 'bottom right but 30% image height outside of view sotry top left at 15%
                'Now adjust the focus point we want the Jpg centred on to be the centre of the Pic back to be the [pic focus] point on the one with a reduced imgage

                ptWidthHeightImageCentre.X = dScreenPercentageX * oBM.Width
                ptWidthHeightImageCentre.Y = dScreenPercentageY * oBM.Height
                ' Below 1 the source rectangle is larger than the image. Clearing first stops
                ' parts of the box outside the bitmap from keeping the previous drawing.
                If _dZoomFactor < 1 Then
                    _g.Clear(Color.White)
                End If
                dScreenPercentageX = 0.5 + (dScreenPercentageX / 2)
                dScreenPercentageY = 0.5 + (dScreenPercentageY / 2)
                rSource = New Rectangle(ptZoomProp.X - (dNewWidth * dScreenPercentageX), ptZoomProp.Y - (dNewHeight * dScreenPercentageY), dNewWidth, dNewHeight)
            Else
                rSource = New Rectangle(ptWidthHeightImageCentre.X - (oBM.Width / 2), ptWidthHeightImageCentre.Y - (iHeight / 2), oBM.Width, iHeight)
            End If

            rTarget = New Rectangle(0, 0, pic.Width, pic.Height)
            _g.DrawImage(oBM, rTarget, rSource, GraphicsUnit.Pixel)
            oBM.Dispose()

        Catch ex As Exception
            MsgBox("Problem Loading Image:" & sPreviewFile & System.Environment.NewLine & ex.Message)
            Return False

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns False for an index outside _StoryBoard or a failed draw, which callers such as the
    ''' play timer treat as end of video. Zoom is reset to 1 on every frame change.
    ''' </summary>
    Private Function LoadImage(ByVal iNum As Integer) As Boolean
        If iNum < 0 Then Return False
        If iNum >= _StoryBoard.Count Then Return False
        Dim sJPGfile As String
        sJPGfile = _sFolder & "\" & _StoryBoard(iNum).sFile & "." & _sEXT
        lblFrameInfo.Text = ""
        lblFrameInfo.Refresh()
        _bLinedrawn = False
        _dZoomFactor = 1
        If (Not LoadPictureBox(picJPG, sJPGfile)) Then
            ' An empty Tag marks "no frame shown"; the mouse handlers and GetLoadedImageName rely
            ' on it.
            picJPG.Tag = ""
            Return False
        End If
        picJPG.Tag = sJPGfile
        lblFrameInfo.Text = "ok"
        lblFrameInfo.Refresh()
        ' _iLoadedImageNum is updated only after a successful draw, so a failed load leaves the
        ' previous frame as current.
        RaiseEvent eFrameSync(iNum, _StoryBoard(iNum).dChn, _StoryBoard(iNum).dPt, _StoryBoard(iNum).dtTime)
        _iLoadedImageNum = iNum
        ' Example label text: "00012 12:34:56.789 chn:123.456 Spd:4.20".
        lblFrameInfo.Text = _StoryBoard(iNum).sFile & " " & _StoryBoard(iNum).dtTime.ToString("HH:mm:ss.fff") & " chn:" & _StoryBoard(iNum).dChn.ToString("0.000") & " Spd:" & _StoryBoard(iNum).dSpeed.ToString("0.00")
        lblFrameInfo.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' Splits an hhmmss GGA time into colon form; "123456.78" becomes "12:34:56.78". The input
    ''' needs at least 4 characters.
    ''' </summary>
    Private Function GGAtoHMS(ByVal sGGATime As String) As String
        GGAtoHMS = sGGATime.Substring(0, 2) & ":" & sGGATime.Substring(2, 2) & ":" & sGGATime.Substring(4)
    End Function

    ''' <summary>
    ''' Puts the GGA time on the date of dtStartDatetime, shifts it by dGMT hours, then moves it one
    ''' day toward the start if it lands more than 12 hours away. Example: start 01/01 23:30 and GGA
    ''' 001500 with dGMT 0 give 01/01 00:15, which is 23.25 h early, so the result becomes 02/01
    ''' 00:15.
    ''' </summary>
    Private Function GGAtoDateTime(ByVal sGGATime As String, ByVal dtStartDatetime As Date, ByVal dGMT As Double)
        Dim sDate As String = dtStartDatetime.ToString("dd/MM/yyyy") & " " & GGAtoHMS(sGGATime)

        Dim dt As Date = pelritoUtils.ToDate(sDate)
        dt = dt.AddHours(dGMT)
        'Move the GGA time by a day when it falls more than 12 hours from the start
        If dt.Subtract(dtStartDatetime).TotalHours > 12 Then
            dt = dt.AddDays(-1)
        End If
        If dt.Subtract(dtStartDatetime).TotalHours < -12 Then
            dt = dt.AddDays(1)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Fills myNodeList with timed fixes for interpolation, without any distance thinning. A
    ''' missing file leaves the list empty, so every frame then fails FindFrameXYbasedonTime.
    ''' </summary>
    Private Sub LoadAlignment(ByVal sAlignmentLOGfile As String, ByVal myNodeList As List(Of trackNode), ByVal dGMT As Double, ByVal dtStartDateTime As Date)
        myNodeList.Clear()
        If Not IO.File.Exists(sAlignmentLOGfile) Then Return
        Using sr As IO.StreamReader = New IO.StreamReader(sAlignmentLOGfile)
            Dim s As String
            Do
                s = sr.ReadLine()
                If s Is Nothing Then Exit Do
                If s.StartsWith("$GPGGA") Then
                    Dim sLineparts() As String
                    sLineparts = s.Split(",")
                    'eg field    1337.470986,N,14637.721152,E         25.1,M        34.0,M 
                    ' index      0             1  2             3  4 5           6    7    8   9 10 11 12 13          14 15            16 17  18  19   20   21   22 
                    If sLineparts.Count > 17 Then
                        If sLineparts(14).Contains("*") Then 'Bad data at start include this test to avoid garbage vertex
                            ' Fields 15, 16 and 17 of the line are taken as X, Y and Z of the fix.
                            Dim dPt As New dPT3d(pelritoUtils.ToDouble(sLineparts(15)), pelritoUtils.ToDouble(sLineparts(16)), pelritoUtils.ToDouble(sLineparts(17)))
                            Dim oTrackNode As New trackNode
                            oTrackNode.dPt = New dPT3d(dPt)
                            oTrackNode.dtTime = GGAtoDateTime(sLineparts(1), dtStartDateTime, dGMT)
                            myNodeList.Add(oTrackNode)
                        End If
                    End If
                End If
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Unlike LoadAlignment, keeps no times and drops any fix within 2 units of the last kept one.
    ''' Because dLastPt starts at the origin, a first fix within 2 units of (0,0) is also skipped.
    ''' </summary>
    Private Sub LoadAlignmentNodes(ByVal sAlignmentLOGfile As String, ByVal myNodeList As List(Of dPT3d))
        myNodeList.Clear()
        Dim sr As IO.StreamReader = New IO.StreamReader(sAlignmentLOGfile)
        Dim s As String
        Dim dLastPt As New dPT3d(0, 0, 0)
        Do
            s = sr.ReadLine()
            If s Is Nothing Then Exit Do
            If s.StartsWith("$GPGGA") Then
                Dim sLineparts() As String
                sLineparts = s.Split(",")
                'eg field    1337.470986,N,14637.721152,E         25.1,M        34.0,M 
                ' index      0             1  2             3  4 5           6    7    8   9 10 11 12 13          14 15            16 17  18  19   20   21   22 
                If sLineparts.Count > 17 Then
                    If sLineparts(14).Contains("*") Then 'Bad data at start include this test to avoid garbage vertex
                        Dim dPt As New dPT3d(pelritoUtils.ToDouble(sLineparts(15)), pelritoUtils.ToDouble(sLineparts(16)), pelritoUtils.ToDouble(sLineparts(17)))
                        If pelritoMaths.GetDist(dLastPt.X, dLastPt.Y, dPt.X, dPt.Y) > 2 Then
                            myNodeList.Add(dPt)
                            dLastPt = dPt
                        End If
                    End If
                End If
            End If
        Loop
        sr.Close()
    End Sub

    ''' <summary>
    ''' Writes FrameInfo.txt, one line per frame in sorted order. In the video branch, frames 00001
    ''' to 99999 are probed and each existing one is stamped 100 ms after the previous one (a fixed
    ''' 10 FPS); gaps do not advance the time. Lines there are written as "key,time", while the
    ''' image branch writes "name|time".
    ''' </summary>
    Private Sub BuildFrameInfoFile2(ByVal sFrameInfoFile As String, ByVal sJPGCachefolder As String, ByVal sDefaultVideoStartTime As String)
        Dim oStreamWriter As New System.IO.StreamWriter(sFrameInfoFile)
        Try
            If (_bIsVideoBased) Then
                'Video bout star time 
                Dim dtTime As Date = pelritoUtils.ToDate(sDefaultVideoStartTime)
                Dim dFPS As Double = 10
                For I As Integer = 1 To 99999
                    Dim sKEY As String = I.ToString("00000")
                    Dim sJPGFile As String = sJPGCachefolder & "\" & sKEY & ".JPG"
                    If System.IO.File.Exists(sJPGFile) Then
                        oStreamWriter.WriteLine(sKEY & "," & dtTime.ToString("HH:mm:ss.fff"))
                        dtTime = dtTime.AddMilliseconds(1000 / dFPS)

                    End If
                Next
            Else
                'Static image based JPG or BMP are absed on filenames and file times
                Dim sImages() As String = System.IO.Directory.GetFiles(sJPGCachefolder, "*." & _sEXT)
                Array.Sort(sImages)
                'Then basd it on image date/time??
                'Ignore seconds give ee and milliseconds .000-.100
                'EG 2008.05.09_18-41-58-739.JPG
                Dim iYear, iMonth, iDay, iHour, iMins, iSecs, iMS As Integer
                Dim dtTime As Date
                For Each sImage As String In sImages
                    Dim sName As String = IO.Path.GetFileNameWithoutExtension(sImage)
                    dtTime = System.IO.File.GetCreationTime(sImage)
                    ' The date part comes from the creation time less one second, so a file
                    ' created at 00:00:00.5 takes the previous day's date. The clock time is then
                    ' replaced from the file name.
                    dtTime = dtTime.AddSeconds(-1)
                    iYear = dtTime.Year
                    iMonth = dtTime.Month
                    iDay = dtTime.Day
                    Dim sTimefield As String = pelritoUtils.getCSVField(2, sName, "_")
                    sTimefield = pelritoUtils.getCSVField(3, sTimefield, " ")
                    sTimefield = sTimefield.Replace(",", "-")
                    ' Hour, minutes, seconds and milliseconds are the four '-'-separated numbers
                    ' of the time field cut from the name, with commas turned into '-' first. A
                    ' field that does not parse can make the Date constructor throw, which sends
                    ' control to the Catch.
                    iHour = pelritoUtils.getCSVFieldI(0, sTimefield, "-")
                    iMins = pelritoUtils.getCSVFieldI(1, sTimefield, "-")
                    iSecs = pelritoUtils.getCSVFieldI(2, sTimefield, "-")
                    iMS = pelritoUtils.getCSVFieldI(3, sTimefield, "-")
                    dtTime = New Date(iYear, iMonth, iDay, iHour, iMins, iSecs, iMS)
                    oStreamWriter.WriteLine(sName & "|" & dtTime.ToString("HH:mm:ss.fff"))
                Next
            End If
        Catch
            ' A FrameInfo.txt cut short would be reused by every later load, so it is removed.
            oStreamWriter.Close()
            IO.File.Delete(sFrameInfoFile)
            Throw
        End Try
        oStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Finds the last fix before the first fix later than dtFrameTime, then moves along the
    ''' straight segment to the next fix at that segment's average speed. Example: fixes at 0 s
    ''' (0,0) and 2 s (10,0) and a frame at 0.5 s give speed 5 and an advance of 2.5 along the
    ''' bearing. Returns False for a list with fewer than two fixes or a frame after the last fix.
    ''' </summary>
    Private Function FindFrameXYbasedonTime(ByVal VideoTrack As List(Of trackNode), ByVal dtFrameTime As Date, ByRef ptFramePt As dPT3d, ByRef dSpeed As Double) As Boolean
        Dim dBearing As Double, dDist As Double, dSecs As Double, dDiffSecs As Double
        Dim i As Integer = -1
        dSpeed = 0
        For iNode As Integer = 1 To VideoTrack.Count - 1
            If VideoTrack(iNode).dtTime > dtFrameTime Then
                i = iNode - 1
                Exit For
            End If
        Next

        If i < 0 Then Return False
        ptFramePt = New dPT3d(VideoTrack(i).dPt)
        dSecs = dtFrameTime.Subtract(VideoTrack(i).dtTime).TotalSeconds
        dDist = pelritoMaths.GetDist(VideoTrack(i).dPt.X, VideoTrack(i).dPt.Y, VideoTrack(i + 1).dPt.X, VideoTrack(i + 1).dPt.Y)
        dBearing = pelritoMaths.GetBearing(VideoTrack(i).dPt.X, VideoTrack(i).dPt.Y, VideoTrack(i + 1).dPt.X, VideoTrack(i + 1).dPt.Y)
        dDiffSecs = VideoTrack(i + 1).dtTime.Subtract(VideoTrack(i).dtTime).TotalSeconds
        If dDiffSecs > 0 Then
            dSpeed = dDist / dDiffSecs
            ' A frame earlier than the first fix gets a negative dSecs and stays on the first fix.
            If dSecs > 0 Then
                Dim dAdvanceDist As Double = dSpeed * dSecs
                Dim dNewX As Double
                Dim dNewY As Double
                pelritoMaths.BrgDistCalc2D(ptFramePt.X, ptFramePt.Y, dBearing, dAdvanceDist, dNewX, dNewY)
                ptFramePt.X = dNewX : ptFramePt.Y = dNewY

            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads a "name|time" line. A name with exactly three spaces, such as "2010 06 18
    ''' 13-23-23-258", supplies day 18 and month 06, and the year is always the current year. Any
    ''' other name takes today's date.
    ''' </summary>
    Private Function GetDateTimeOfFrame(ByVal sFrameInfoLine As String) As Date
        Dim dtFrameTime As Date = Date.Today
        Dim sFileName As String = pelritoUtils.getCSVField(0, sFrameInfoLine, "|")
        Dim sTime As String = pelritoUtils.getCSVField(1, sFrameInfoLine, "|")
        If pelritoUtils.getCharCount(sFileName, " ") = 3 Then  'if sFilename has 3 spaces (2010 06 18 13-23-23-258)
            'Filename contains date
            'Old format with whole date in filename (2010_06_18 13-23-23-258)
            Dim sMonth As String, sDay As String
            sMonth = pelritoUtils.getCSVField(1, sFileName, " ")
            sDay = pelritoUtils.getCSVField(2, sFileName, " ")
            dtFrameTime = pelritoUtils.ToDate(sDay & "/" & sMonth & "/" & Date.Today.Year & " " & sTime)
        Else
            'Only time type
            dtFrameTime = pelritoUtils.ToDate(Date.Now.ToString("dd/MM/yyyy") & " " & sTime)
        End If
        Return dtFrameTime
    End Function
    ''' <summary>
    ''' Returns today when FrameInfo.txt is empty. Its result anchors the GGA dates so that frame
    ''' and fix times fall on the same day.
    ''' </summary>
    Private Function GetDateOfFirstFrame(ByVal sFrameInfoFile As String) As Date
        Dim dtFirstFrameTime As Date = Date.Today
        Dim sr As IO.StreamReader = New IO.StreamReader(sFrameInfoFile)
        Dim sNextLine As String = sr.ReadLine
        If sNextLine Is Nothing = False Then
            dtFirstFrameTime = GetDateTimeOfFrame(sNextLine)
        End If
        sr.Close()
        Return dtFirstFrameTime
    End Function
    Private Sub CompileFrameStoryBoardList(ByVal sJPGCachefolder As String, ByVal sDefaultVideoStartTime As String, ByVal sLOGfile As String, ByVal sCameraOffsets As String, ByVal dGMT As Double)
        Dim bCameraOnRoadNets As Boolean = False
        Dim dtFirstFrameTime As Date
        Dim sFrameInfoFile As String = sJPGCachefolder & "\FrameInfo.txt"
        ' FrameInfo.txt is cached in the image folder and only built when missing, so later loads
        ' reuse the times already written.
        If Not IO.File.Exists(sFrameInfoFile) Then
            BuildFrameInfoFile2(sFrameInfoFile, sJPGCachefolder, sDefaultVideoStartTime)
        End If

        If (Not IO.File.Exists(sFrameInfoFile)) Then Exit Sub
        _StoryBoard.Clear()
        Dim sr As IO.StreamReader
        Dim oVideoTrack As New List(Of trackNode)
        _b12HrOffset = False
        'This will run into problems if GPS time is more than 12 hours adrift
        dtFirstFrameTime = GetDateOfFirstFrame(sFrameInfoFile)
        LoadAlignment(sLOGfile, oVideoTrack, dGMT, dtFirstFrameTime)
        ' With no route there is nothing to measure chainage against, so every frame is kept
        ' unplaced rather than dropped.
        If (_PrimaryRouteTaken.Count = 0) Then
            bCameraOnRoadNets = True
        End If
        sr = New IO.StreamReader(sFrameInfoFile)
        Dim sLine As String
        Do
            sLine = sr.ReadLine
            If sLine Is Nothing Then Exit Do

            Dim oFrameInfo As New clsFrameInfo
            oFrameInfo.sFile = pelritoUtils.getCSVField(0, sLine, "|")

            oFrameInfo.dtTime = GetDateTimeOfFrame(sLine)

            Dim dPtForFrame As New dPT3d
            Dim dSpeed As Double = 0
            If (bCameraOnRoadNets = True) Then
                oFrameInfo.dPt = New dPT3d(0, 0, 0)
                oFrameInfo.dSpeed = 0
                oFrameInfo.dChn = 0
                _StoryBoard.Add(oFrameInfo)
            ElseIf FindFrameXYbasedonTime(oVideoTrack, oFrameInfo.dtTime, dPtForFrame, dSpeed) Then
                'Now we can get the interpolated chainage
                Dim dChn As Double = 0, dOffset As Double = 0
                oFrameInfo.dPt = New dPT3d(dPtForFrame.X, dPtForFrame.Y, dPtForFrame.Z)
                oFrameInfo.dSpeed = dSpeed
                ' Frames whose point cannot be projected onto the route are left out of
                ' _StoryBoard entirely.
                If pelritoMaths.CalcChainageDownLine(_PrimaryRouteTaken, dPtForFrame, dChn, dOffset) Then
                    oFrameInfo.dChn = dChn
                    _StoryBoard.Add(oFrameInfo)
                End If
            End If
        Loop
        sr.Close()
    End Sub

    ''' <summary>
    ''' Writes one CSV row per storyboard frame. Chainage uses default number formatting, while X
    ''' and Y use three decimals.
    ''' </summary>
    Private Sub DumpFrameXYZ(ByVal sCSV As String)
        Dim sw As IO.StreamWriter = New IO.StreamWriter(sCSV)
        sw.WriteLine("Frame,Time,X,Y,Chn")
        For Each oFrameInfo As clsFrameInfo In _StoryBoard
            Dim sLine As String = oFrameInfo.sFile & "," & oFrameInfo.dtTime.ToString("HH:mm:ss.fff") & "," _
            & oFrameInfo.dPt.X.ToString("0.000") & "," & oFrameInfo.dPt.Y.ToString("0.000") & "," _
            & oFrameInfo.dChn
            sw.WriteLine(sLine)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Setting keys are built from the camera number, as in "VS2MPG". The only False return is when
    ''' the cache folder holds neither BMP nor JPG files; an empty storyboard still returns True.
    ''' </summary>
    Public Function LoadPlayer(ByVal sINFO As String, ByVal iCameraNum As Integer) As Boolean
        Dim dGMT As Double
        Dim sAlignmentLOGfile As String, sVideoFocusPointOffset As String, sVideoStartTime As String, sJPGCachefolder As String, sCameraLOGfile As String

        Const iNotFoundValue As Integer = -1
        Dim sVideoFilename As String = pelritoUtils.GetSetting("VS" & iCameraNum & "MPG", sINFO, iNotFoundValue)
        sJPGCachefolder = pelritoUtils.GetTempFolder & "\Video\" & System.IO.Path.GetFileNameWithoutExtension(sVideoFilename)
        If System.IO.Path.GetExtension(sVideoFilename).ToUpper = ".ZIP" Or True Then
            _bIsVideoBased = False
            ' BMP wins when both kinds are present.
            If pelritoUtils.GetFileCount(sJPGCachefolder, "*.BMP") > 0 Then
                _sEXT = "BMP"
            ElseIf pelritoUtils.GetFileCount(sJPGCachefolder, "*.JPG") > 0 Then
                _sEXT = "JPG"
            Else
                'Failed To load
                Return False
            End If
            ' Where the file system tells case apart, take the extension as the images have it.
            _sEXT = IO.Path.GetExtension(IO.Directory.GetFiles(sJPGCachefolder).First(Function(f) f.ToUpper.EndsWith("." & _sEXT))).Substring(1)
        Else
            _bIsVideoBased = True
            _sEXT = "JPG"
        End If

        sVideoFocusPointOffset = pelritoUtils.GetSetting("VS" & iCameraNum & "FocusPoint", sINFO, iNotFoundValue)
        sVideoStartTime = pelritoUtils.GetSetting("VS" & iCameraNum & "StartTime", sINFO, iNotFoundValue)
        'Now one alignment Doptrac log
        dGMT = pelritoUtils.ToDouble(pelritoUtils.GetSetting("GMToffset", sINFO, iNotFoundValue))
        _dFPS = pelritoUtils.ToDouble(pelritoUtils.GetSetting("FPS", sINFO, iNotFoundValue))
        If _dFPS = 0 Then _dFPS = 30
        _sFolder = sJPGCachefolder
        ' The route always comes from VS1Log whatever iCameraNum is, so chainages for every camera
        ' are measured along the same route.
        sAlignmentLOGfile = pelritoUtils.GetSetting("VS1Log", sINFO, iNotFoundValue)

        If System.IO.File.Exists(sAlignmentLOGfile) Then
            LoadAlignmentNodes(sAlignmentLOGfile, _PrimaryRouteTaken)
        End If

        sCameraLOGfile = pelritoUtils.GetSetting("VS" & iCameraNum & "Log", sINFO, iNotFoundValue)
        CompileFrameStoryBoardList(sJPGCachefolder, sVideoStartTime, sCameraLOGfile, sVideoFocusPointOffset, dGMT)
        ' The CSV sits beside the camera log with the same name.
        DumpFrameXYZ(System.IO.Path.ChangeExtension(sCameraLOGfile, ".CSV"))

        ' Speed must be set after _dFPS is read, since the jump size depends on it.
        Setplaybackspeed(5)
        LoadImage(0)

        Me.Enabled = True
        Return True
    End Function

    Public Sub AdvanceFrame(ByVal iAdvanceCount As Integer)
        _bLinedrawn = False
        _dZoomFactor = 1 'reset zoom
        LoadImage(_iLoadedImageNum + iAdvanceCount)
    End Sub

    ''' <summary>
    ''' The timer is stopped during the load so a slow draw cannot stack ticks, and it restarts only
    ''' if Pause was not called meanwhile. Example: with 100 frames, current frame 96 and jump 6,
    ''' index 102 fails, so eEndOfVideo fires without showing frames 97 to 99.
    ''' </summary>
    Private Sub TimerFrameAdvance_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFrameAdvance.Tick
        TimerFrameAdvance.Enabled = False
        If LoadImage(_iLoadedImageNum + _iJump) Then
            If _bPlaying = True Then
                TimerFrameAdvance.Enabled = True
            End If
        Else
            RaiseEvent eEndOfVideo()
        End If
    End Sub

    Public Sub Play()
        _bPlaying = True
        TimerFrameAdvance.Enabled = True
    End Sub

    Public Sub Pause()
        _bPlaying = False
        TimerFrameAdvance.Enabled = False
    End Sub

    Private Sub JPGplayerUI_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Dropping the cached Graphics forces LoadPictureBox to create one at the new size;
        ' TimerRefresh then redraws the current frame once.
        If Not (_g Is Nothing) Then _g.Dispose() : _g = Nothing
        TimerRefresh.Enabled = True
        ' TextBox1 sits past the right edge, out of view, while its KeyDown handler still gives
        ' keyboard control when it has focus.
        TextBox1.Left = Me.Width * 2
    End Sub

    Private Sub TimerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefresh.Tick
        TimerRefresh.Enabled = False
        AdvanceFrame(0)
    End Sub

    Private Sub lnkZoom_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkZoom.LinkClicked

    End Sub

    ''' <summary>
    ''' iLastOne keeps its value across calls. A window from iLastOne-2 to iLastOne+5 is searched
    ''' first for the frame where chainage crosses dChn (previous &lt; dChn &lt;= this). Otherwise a
    ''' full scan returns the first frame with chainage strictly above dChn. Example: chainages 0,
    ''' 5, 10, 15 and dChn 10 give index 3 from the full scan but index 2 from the window. Returns
    ''' -1 when no frame is beyond dChn.
    ''' </summary>
    Private Function FindBestFrame(ByVal dChn As Double) As Integer
        Static iLastOne As Integer
        Dim iRangeEnd As Integer
        If iLastOne >= 3 Then
            iRangeEnd = Math.Min(iLastOne + 5, _StoryBoard.Count - 1)
            For I = iLastOne - 2 To iRangeEnd
                If _StoryBoard(I - 1).dChn < dChn And _StoryBoard(I).dChn >= dChn Then
                    iLastOne = I
                    Return I
                End If
            Next
        End If

        For I = 0 To _StoryBoard.Count - 1
            If _StoryBoard(I).dChn > dChn Then
                iLastOne = I
                Return I
            End If
        Next
        Return -1
    End Function
    Public Sub QuickFrameAdvance(ByVal iFrameAdvance As Integer)
        LoadImage(_iLoadedImageNum + iFrameAdvance)
    End Sub
    Public Function GetFrameCount() As Integer
        GetFrameCount = _StoryBoard.Count
    End Function
    Public Sub SetSpecificFrame(ByVal iFrameNo As Integer)
        LoadImage(iFrameNo)
    End Sub
    Public Sub ExactFrameSync(ByVal dChn As Double)
        Dim iNum As Integer = FindBestFrame(dChn)
        If iNum = -1 Then Exit Sub
        LoadImage(iNum)
    End Sub
    ''' <summary>
    ''' At factor 5 each 150 ms tick jumps 6 frames, which is 40 frames a second, or about 1.33x at
    ''' 30 FPS. Above 5 it jumps 12 frames (80 a second). Below 5 it jumps 6 frames every 400 ms (15
    ''' a second). Below 10 FPS the jumps fall to 1 or 2 frames.
    ''' </summary>
    Public Sub Setplaybackspeed(ByVal ifactor As Integer)
        If ifactor = 5 Then
            TimerFrameAdvance.Interval = 150
            _iJump = 6
            If _dFPS < 10 Then _iJump = 1
        ElseIf ifactor > 5 Then
            TimerFrameAdvance.Interval = 150
            _iJump = 12
            If _dFPS < 10 Then _iJump = 2
        ElseIf ifactor < 5 Then
            _iJump = 6
            TimerFrameAdvance.Interval = 400
            If _dFPS < 10 Then _iJump = 1
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Space Then
            ' The timer's state, not _bPlaying, decides whether Space pauses or plays.
            If TimerFrameAdvance.Enabled Then Pause() Else Play()
        ElseIf e.KeyCode = Keys.Right Then
            QuickFrameAdvance(1)
        ElseIf e.KeyCode = Keys.Left Then
            QuickFrameAdvance(-1)
        End If
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub picJPG_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picJPG.MouseClick

    End Sub

    Private Sub picJPG_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picJPG.MouseDown

    End Sub

    Private Sub picJPG_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picJPG.MouseEnter
        picJPG.Focus()
    End Sub

    Private Sub picJPG_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picJPG.MouseMove
        If Not Me.Enabled Then Exit Sub

        ' Only Shift alone counts; Shift with any other modifier does not match.
        Dim bLineMode As Boolean = (System.Windows.Forms.Control.ModifierKeys = Keys.Shift)
        If bLineMode Or _bLinedrawn Then
            If picJPG.Tag <> "" Then
                ' Redrawing the stored image erases the previous line before a new one is drawn.
                LoadPictureBox(picJPG, picJPG.Tag)
            End If
            _bLinedrawn = False
            If Not bLineMode Then Exit Sub
            Dim g As Graphics = picJPG.CreateGraphics()
            ' The line is drawn only between half and 90% of the box height, with a 20 px gap
            ' around the cursor.
            If e.Y > picJPG.Height / 2 And (e.Y / picJPG.Height) < 0.9 Then
                Using oPen As New Pen(Color.Aqua, 3)
                    g.DrawLine(oPen, 0, e.Y, e.X - 10, e.Y)
                    g.DrawLine(oPen, e.X + 10, e.Y, picJPG.Width, e.Y)
                End Using
                _bLinedrawn = True
            End If
            g.Dispose()
            g = Nothing
        End If

        lnkZoom.Text = e.X & "," & e.Y
    End Sub

    ''' <summary>
    ''' Shifts the current frame's point forward along the bearing to the frame three ahead: 1 unit
    ''' when the click is in the lowest quarter, otherwise 3. It then moves sideways at bearing +
    ''' π/2 (radians) by -2, -1, 1 or 2 according to the horizontal click fraction. Example: a click
    ''' at 10% across and 80% down moves forward 1 and across -2. Within 5 frames of the end, the
    ''' unmodified point is returned.
    ''' </summary>
    Private Function ModifiedCurrentLocation(ByVal pcWidth As Double, ByVal pcHeight As Double) As dPT3d
        Dim dPt As New dPT3d(_StoryBoard(_iLoadedImageNum).dPt)
        If _iLoadedImageNum < _StoryBoard.Count - 5 Then
            Dim dBrg As Double, dDist As Double
            dBrg = GetBearing(dPt.X, dPt.Y, _StoryBoard(_iLoadedImageNum + 3).dPt.X, _StoryBoard(_iLoadedImageNum + 3).dPt.Y)
            dDist = 0
            If pcHeight > 0.75 Then
                dDist = 1
            Else
                dDist = 3
            End If
            BrgDistCalc2D(dPt.X, dPt.Y, dBrg, dDist, dPt.X, dPt.Y)
            Dim dCross As Double = 0
            'Compensate for camera being off to left or right by 1 or 2m
            If pcWidth < 0.2 Then
                dCross = -2
            ElseIf pcWidth < 0.5 Then
                dCross = -1
            ElseIf pcWidth > 0.8 Then
                dCross = 2
            Else
                dCross = 1
            End If
            dBrg += (Math.PI / 2)
            BrgDistCalc2D(dPt.X, dPt.Y, dBrg, dCross, dPt.X, dPt.Y)

        End If
        Return dPt
    End Function

    ''' <summary>
    ''' Shift-release in the lower half reports the adjusted ground point and the frame's file path.
    ''' A plain click redraws the current frame with zoom reset. Shift-release in the upper half
    ''' does nothing.
    ''' </summary>
    Private Sub picJPG_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picJPG.MouseUp
        Dim bLineMode As Boolean = (System.Windows.Forms.Control.ModifierKeys = Keys.Shift)
        If bLineMode Then
            If e.Y > picJPG.Height / 2 Then
                Dim dPt As dPT3d
                Dim pcWidth As Double = e.X / picJPG.Width
                Dim pcHeight As Double = e.Y / picJPG.Height
                If (picJPG.Tag = "") Then Exit Sub
                dPt = ModifiedCurrentLocation(pcWidth, pcHeight)
                RaiseEvent eFrameClick(dPt, picJPG.Tag)
            End If
        Else
            picJPG.Image = Nothing
            picJPG.Refresh()
            AdvanceFrame(0)
        End If
    End Sub
    ''' <summary>
    ''' Negative wheel delta multiplies the factor by 1.1, so two notches give 1.21 and a source
    ''' rectangle 1/1.21 the size, which zooms in. The factor persists only until the next
    ''' LoadImage.
    ''' </summary>
    Private Sub ZoomInOut(ByVal iDir As Integer)
        If iDir < 0 Then
            _dZoomFactor *= 1.1
            lnkZoom.Text = "IN"
        Else
            _dZoomFactor /= 1.1
            lnkZoom.Text = "OUT"
        End If
        If picJPG.Tag <> "" Then
            LoadPictureBox(picJPG, picJPG.Tag)
        End If
    End Sub

    Private Sub picJPG_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picJPG.MouseWheel
        Dim bZoomMode As Boolean = (System.Windows.Forms.Control.ModifierKeys = Keys.Control)
        If bZoomMode Then
            _bZooming = True
            _ptZoomFocus.X = e.X
            _ptZoomFocus.Y = e.Y
            ZoomInOut(e.Delta)
        Else
            ' Without Ctrl, wheel up steps back one frame and wheel down steps forward one.
            If e.Delta > 0 Then
                QuickFrameAdvance(-1)
            ElseIf e.Delta < 0 Then
                QuickFrameAdvance(1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the first frame whose time is strictly after dtTime and returns True; returns False
    ''' when no frame is later.
    ''' </summary>
    Public Function FindFrameTime(ByVal dtTime As Date)
        Dim iFrame As Integer
        For Each oFrameInfo As clsFrameInfo In _StoryBoard
            If oFrameInfo.dtTime > dtTime Then LoadImage(iFrame) : Return True
            iFrame += 1
        Next
        Return False
    End Function
    Public Function GetLoadedImageName() As String
        ' Full path of the shown frame, or "" after a failed load.
        GetLoadedImageName = (picJPG.Tag)
    End Function
End Class
