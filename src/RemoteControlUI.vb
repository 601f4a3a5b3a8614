''' <summary>
''' Transport control for up to three players: one link plays or pauses them all, and the bar and
''' label follow player 1.
''' </summary>
Public Class RemoteControlUI
    Private _aPlayers As New List(Of JPGplayerUI)
    Private _bPlaying As Boolean

    ''' <summary>
    ''' Nothing stands for an unused camera.
    ''' </summary>
    Public Sub Configure(ByVal p1 As JPGplayerUI, ByVal p2 As JPGplayerUI, ByVal p3 As JPGplayerUI, ByVal iGMToffset As Integer)
        _aPlayers.Clear()
        For Each p As JPGplayerUI In New JPGplayerUI() {p1, p2, p3}
            If p IsNot Nothing Then _aPlayers.Add(p)
        Next
        If p1 IsNot Nothing Then prgPlayback.Maximum = Math.Max(p1.GetFrameCount(), 1)
    End Sub

    Public Sub PlayAll()
        For Each p As JPGplayerUI In _aPlayers
            p.Play()
        Next
        _bPlaying = True
        lnkPlay.Text = "Pause"
    End Sub

    Public Sub PauseAll()
        For Each p As JPGplayerUI In _aPlayers
            p.Pause()
        Next
        _bPlaying = False
        lnkPlay.Text = "Play"
    End Sub

    Public Function isPlaying() As Boolean
        Return _bPlaying
    End Function

    ''' <summary>
    ''' iFrame is player 1's 0-based frame, so its last frame fills the bar.
    ''' </summary>
    Public Sub SetPlaybackProgress(ByVal iFrame As Integer)
        prgPlayback.Value = Math.Max(0, Math.Min(iFrame + 1, prgPlayback.Maximum))
    End Sub

    Public Sub SetFrameTime(ByVal dtTime As Date)
        lblTime.Text = dtTime.ToString("HH:mm:ss.fff")
    End Sub

    Private Sub lnkPlay_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPlay.LinkClicked
        If _bPlaying Then PauseAll() Else PlayAll()
    End Sub
End Class
