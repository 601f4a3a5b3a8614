Imports pelritoMaths.pelritoMaths
Imports pelritoMaths.pelritoUtils

Public Class MultiPlayerUI
    Private _iNumPlayers As Integer

    ''' <summary>
    ''' Centreline vertices parsed from WKT. An empty list means no centreline, and chainage lookups
    ''' and geometry extraction are then skipped.
    ''' </summary>
    Private _dptsExternalAlignment As New List(Of dPT3d)
    ''' <summary>
    ''' Chainage of the first vertex. It is added to chainages computed along the points and
    ''' subtracted from requested chainages, so callers work in the file's own chainage.
    ''' </summary>
    Private _dExternalAlignmentStartOffset As Double = 0

    ''' <summary>
    ''' The iFunc argument is always 1 here, raised from player 1's frame sync.
    ''' </summary>
    Public Event eNewVideoPosition(ByVal iFunc As Integer, ByVal X As Double, ByVal Y As Double)
    ''' <summary>
    ''' The iFunc argument is always 2 here, raised from frame clicks.
    ''' </summary>
    Public Event eRecordVideoPosition(ByVal iFunc As Integer, ByVal X As Double, ByVal Y As Double, ByVal dChn As Double, ByVal dOffset As Double)

#Region "Configuration and setup"
    Private Sub MultiPlayerUI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns False when the modal dialog is not accepted, which makes LoadInfoFile stop before
    ''' any player is loaded.
    ''' </summary>
    Private Function GenerateInitialInfo(ByVal sINFO As String) As Boolean
        Dim myForm As New frmVideoJobSetup

        myForm.myInit(sINFO)
        myForm.ShowDialog()

        If myForm.bAccepted = False Then
            Return False
        End If

        Return True
    End Function

    Private Function LoadOptionalExternalAlignment(ByVal sINFO As String) As Boolean
        ' The list is cleared first, so a reload with no usable file drops any earlier centreline.
        _dptsExternalAlignment.Clear()

        Dim sExternalAlignmentFile As String = GetSetting("CL", sINFO, -1)

        If sExternalAlignmentFile = "" Then
            Return False
        End If

        If IO.File.Exists(sExternalAlignmentFile) = False Then
            Return False
        End If

        Dim reader As New IO.StreamReader(sExternalAlignmentFile)
        Dim strInputLn As String

        'search the mdx for the line string
        While True
            strInputLn = reader.ReadLine
            If strInputLn Is Nothing Then Exit While

            ' Only the first LINESTRING line is used. The function still returns True if no such
            ' line exists, leaving the list empty.
            If strInputLn.Contains("LINESTRING") Then
                Dim sWKT = ExtractJSONfield("_GEOM", strInputLn)
                _dExternalAlignmentStartOffset = ToDouble(ExtractJSONfield("STARTCHN", strInputLn))

                WKTtoPTS(sWKT, _dptsExternalAlignment)
                Exit While
            End If
        End While

        reader.Close()
        Return True
    End Function

    Public Function LoadInfoFile(ByVal sINFO As String) As Boolean
        ' For example, "job.mdx" becomes "job.info".
        sINFO = IO.Path.ChangeExtension(sINFO, ".info")  'ensure we are working with the info file (not any old extension)

        If GenerateInitialInfo(sINFO) = False Then
            Return False
        End If

        'figure out how many players we need to make
        Me._iNumPlayers = ToInt(GetSetting("NumVideos", sINFO, -1))
        Dim iGMToffset As Integer = ToInt(GetSetting("GMToffset", sINFO, -1))

        'configure objects
        If _iNumPlayers = 1 Then
            myJPGplayer1.LoadPlayer(sINFO, 1)
            myRemoteControl.Configure(myJPGplayer1, Nothing, Nothing, iGMToffset)
        ElseIf _iNumPlayers = 2 Then
            myJPGplayer1.LoadPlayer(sINFO, 1)
            myJPGplayer2.LoadPlayer(sINFO, 2)
            myRemoteControl.Configure(myJPGplayer1, myJPGplayer2, Nothing, iGMToffset)
        ElseIf _iNumPlayers = 3 Then
            myJPGplayer1.LoadPlayer(sINFO, 1)
            myJPGplayer2.LoadPlayer(sINFO, 2)
            myJPGplayer3.LoadPlayer(sINFO, 3)
            myRemoteControl.Configure(myJPGplayer1, myJPGplayer2, myJPGplayer3, iGMToffset)
        End If

        LoadOptionalExternalAlignment(sINFO)

        ' Layout is deferred to the timer tick so it uses the player count just read.
        TimerResize.Enabled = True

        Return True
    End Function

#End Region

#Region "Control Event sinks"
    Private Sub myJPGplayer1_eEndOfVideo() Handles myJPGplayer1.eEndOfVideo
        myRemoteControl.PauseAll()

    End Sub

    ''' <summary>
    ''' Only player 2 follows player 1's jumps here; player 3 is not advanced by this handler.
    ''' </summary>
    Private Sub myJPGplayer1_eFrameAdvance(ByVal iNewFrame As Integer, ByVal iFrameJump As Integer) Handles myJPGplayer1.eFrameAdvance
        myRemoteControl.SetPlaybackProgress(iNewFrame)

        If myJPGplayer2.Visible = True Then
            myJPGplayer2.QuickFrameAdvance(iFrameJump)
        End If
    End Sub

    Private Sub myJPGplayer1_eFrameClick(ByVal dPT As pelritoMaths.dPT3d, ByVal sFrameFile As String) Handles myJPGplayer1.eFrameClick, myJPGplayer2.eFrameClick, myJPGplayer3.eFrameClick
        If IO.File.Exists(sFrameFile) Then
            CopyFile(sFrameFile, GetMyDaldarixFolder() & "\Cache\pelritoPreview.JPG")
        End If

        'find intersection point on CL to get 'break' chn and offset
        Dim dChnAtBreak As Double = -1
        Dim doffsetAtBreak As Double = -1

        If _dptsExternalAlignment.Count > 0 Then
            CalcChainageDownLine(_dptsExternalAlignment, dPT, dChnAtBreak, doffsetAtBreak)

            ' For example, 250 along the points with STARTCHN 1000 gives 1250.
            dChnAtBreak += _dExternalAlignmentStartOffset
        End If

        RaiseEvent eRecordVideoPosition(2, dPT.X, dPT.Y, dChnAtBreak, doffsetAtBreak)

    End Sub

    Public Sub RaiseRecordingEvent(ByVal x As Double, ByVal y As Double)
        ' The empty frame file fails File.Exists, so no preview is copied.
        myJPGplayer1_eFrameClick(New dPT3d(x, y, 0), "")
    End Sub

    Private Sub myJPGplayer1_eFrameSync(ByVal iNewFrame As Integer, ByVal dChn As Double, ByVal dPT As pelritoMaths.dPT3d, ByVal dtTime As Date) Handles myJPGplayer1.eFrameSync
        myRemoteControl.SetPlaybackProgress(iNewFrame)
        myRemoteControl.SetFrameTime(dtTime)

        If myJPGplayer2.Visible = True Then
            ' Player 2 is matched by chainage rather than by frame count.
            myJPGplayer2.ExactFrameSync(dChn)
        End If

        RaiseEvent eNewVideoPosition(1, dPT.X, dPT.Y)
    End Sub

    Private Sub myJPGplayer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myJPGplayer1.Load

    End Sub
#End Region

#Region "Window resize"
    Private Sub ResizeWindows()
        ' These guards skip layout while the control or player 1 is very small, for example during
        ' load.
        If Me.Height < 100 Then Exit Sub
        If myJPGplayer1.Width < 50 Then Exit Sub

        ' Each player gets a slot of dH pixels and is drawn 10 pixels shorter. For example, a
        ' height of 680 gives TotalH 600, and with three players dH is 200: heights are 190, with
        ' players 2 and 3 starting 200 and 400 pixels below player 1's top. Players are only
        ' hidden here and never shown again.
        Dim TotalH As Integer = Me.Height - 80
        Dim dH As Integer
        Dim iGap As Integer = 10

        myJPGplayer1.Width = Me.Width - 20
        myJPGplayer2.Width = myJPGplayer1.Width
        myJPGplayer3.Width = myJPGplayer1.Width

        If _iNumPlayers = 3 Then
            dH = CInt(TotalH / 3)
            myJPGplayer1.Height = dH - iGap
            myJPGplayer2.Height = dH - iGap
            myJPGplayer2.Top = myJPGplayer1.Top + dH
            myJPGplayer3.Height = dH - iGap
            myJPGplayer3.Top = myJPGplayer2.Top + dH
        ElseIf _iNumPlayers = 2 Then
            dH = CInt(TotalH / 2)
            myJPGplayer1.Height = dH - iGap
            myJPGplayer2.Height = dH - iGap
            myJPGplayer2.Top = myJPGplayer1.Top + dH
            myJPGplayer3.Visible = False
        ElseIf _iNumPlayers = 1 Then
            myJPGplayer1.Height = TotalH - iGap
            myJPGplayer2.Visible = False
            myJPGplayer3.Visible = False
        End If
    End Sub

    Private Sub MultiPlayerUI_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Each Resize only re-arms the timer, so a burst of resizes results in a single layout on
        ' the next tick.
        TimerResize.Enabled = True
    End Sub
#End Region

#Region "Controls (wrapper for calling players)"
    ''' <summary>
    ''' iSet -1 queries the state, 0 pauses, and 1 plays. Any other value does nothing and returns
    ''' -1.
    ''' </summary>
    Public Function PlayState(ByVal iSet As Integer) As Integer
        If iSet = -1 Then 'get
            If myRemoteControl.isPlaying() Then
                Return 1 'playing
            Else
                Return 0 'stopped
            End If
        ElseIf iSet = 0 Then 'stop
            myRemoteControl.PauseAll()
            Return 0
        ElseIf iSet = 1 Then 'play
            myRemoteControl.PlayAll()
            Return 1
        End If

        Return -1
    End Function

    Private Sub TimerResize_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerResize.Tick
        ' The timer disables itself, so each enable produces exactly one layout.
        TimerResize.Enabled = False
        ResizeWindows()
    End Sub

#End Region

#Region "Standard sub returns"
    Private Sub myJPGplayer2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myJPGplayer2.Load

    End Sub

    ''' <summary>
    ''' Fills dNewGeom with points offset from the centreline. It samples every 10 chainage units
    ''' from the start, then always adds the end point. For example, a range of 1000 to 1025 with
    ''' start chainage 1000 samples 0, 10, 20 and 25 along the points. If the start is not below the
    ''' end, only the start and end points are added.
    ''' </summary>
    Public Sub ExtractAlignementGeom(ByVal dStartChn As Double, ByVal dEndChn As Double, ByVal doffset As Double, ByVal dNewGeom As List(Of dPT3d))
        dNewGeom.Clear()

        If _dptsExternalAlignment.Count <= 0 Then Exit Sub

        dStartChn -= _dExternalAlignmentStartOffset
        dEndChn -= _dExternalAlignmentStartOffset

        'first point
        Dim dpt As dPT3d = CalcXYDownLine(_dptsExternalAlignment, dStartChn, doffset)
        dNewGeom.Add(dpt)
        dStartChn += 10

        While dStartChn < dEndChn
            dpt = CalcXYDownLine(_dptsExternalAlignment, dStartChn, doffset)
            dNewGeom.Add(dpt)

            dStartChn += 10
        End While

        dpt = CalcXYDownLine(_dptsExternalAlignment, dEndChn, doffset)
        dNewGeom.Add(dpt)
    End Sub

    Public Function GetMainImageName() As String
        ' The name returned comes from player 1 only.
        Return myJPGplayer1.GetLoadedImageName()
    End Function

    Private Sub myJPGplayer3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myJPGplayer3.Load

    End Sub
#End Region


    Private Sub picRocker1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRocker1.Click

    End Sub

End Class
