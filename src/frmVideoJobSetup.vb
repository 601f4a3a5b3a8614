' A dialog for setting up a video job: it loads the job's settings from the path passed to myInit
' into the controls, and writes them back only when the accept link is clicked. myInit must run
' before the form is used, because every settings read and write targets _sINFO. Browsing for a
' zipped image stream unpacks it into a temp folder named after the zip. FindFirstImageTime then
' reads the first frame's creation time from that same folder to fill an empty start time.
' Choosing a centreline file appends its feature lines to the job's .JFL file unless a line there
' already has the same _FOID.
Imports System.IO
Public Class frmVideoJobSetup

    ''' <summary>
    ''' Set True only by the accept link, after saving, and False by the abort link; closing the
    ''' form any other way leaves the value it already held.
    ''' </summary>
    Public bAccepted As Boolean = False

    ''' <summary>
    ''' Job path given to myInit; it is the settings target for every Get/SetSetting and the base
    ''' name of the default log file.
    ''' </summary>
    Private _sINFO As String

    ''' <summary>
    ''' The ShowDialog result is ignored, so a cancel returns FileName as set here, sDefault;
    ''' callers pass "" and read an empty result as cancelled.
    ''' </summary>
    Private Function SelectFile(ByVal d As FileDialog, ByVal sTitle As String, ByVal sInitFolder As String, ByVal sDefault As String, ByVal sFilter As String) As String
        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        d.ShowDialog()
        Return d.FileName
    End Function


    Private Sub frmVideoJobSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Function Unpackage(ByVal sZip As String) As Boolean
        ' Unpack target is <temp>\Video\<zip name>, so C:\Lib\Run1.zip unpacks to
        ' <temp>\Video\Run1; FindFirstImageTime builds the same path and must stay in step.
        Dim sTemp As String = pelritoUtils.GetTempFolder & "\Video" & "\" & IO.Path.GetFileNameWithoutExtension(sZip)
        IO.Directory.CreateDirectory(sTemp)
        ' Any file already in the folder counts as unpacked, so zips with the same base name share
        ' one folder and only the first is extracted.
        If pelritoUtils.GetFileCount(sTemp, "*.*") > 0 Then Return True
        lblWait.Visible = True
        pelritoUtils.pauseForSecs(1)
        Try
            Using zip As New Ionic.Zip.ZipFile(sZip)
                ' Flattening puts every frame directly in sTemp, where the non-recursive search in
                ' FindFirstImageTime can find it.
                zip.FlattenFoldersOnExtract = True
                zip.ExtractAll(sTemp, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            End Using
        Catch
            ' On failure the wait label stays visible, now showing the error text, and the caller
            ' leaves the start time unchanged. What was unpacked is removed, so a later try unpacks
            ' the whole zip again.
            IO.Directory.Delete(sTemp, True)
            lblWait.Text = "Error Unpacking"
            Return False
        End Try
        lblWait.Visible = False
        Return True
    End Function

    Private Sub LoadIndividualVideo(ByVal iVideo As Integer)
        ' Only videos 1 and 2 exist; any other number loads nothing.
        If iVideo = 1 Then
            txtStream1.Text = pelritoUtils.GetSetting("VS" & iVideo & "MPG", _sINFO)
            txtStartTime1.Text = pelritoUtils.GetSetting("VS" & iVideo & "StartTime", _sINFO)
            txtLog1.Text = pelritoUtils.GetSetting("VS" & iVideo & "Log", _sINFO)
            ' The default log is the job path with a .LOG extension, e.g. Job.jfl gives Job.LOG.
            If txtLog1.Text = "" And iVideo = 1 Then txtLog1.Text = IO.Path.ChangeExtension(_sINFO, ".LOG")
        ElseIf iVideo = 2 Then
            txtStream2.Text = pelritoUtils.GetSetting("VS" & iVideo & "MPG", _sINFO)
            txtStartTime2.Text = pelritoUtils.GetSetting("VS" & iVideo & "StartTime", _sINFO)
            txtLog2.Text = pelritoUtils.GetSetting("VS" & iVideo & "Log", _sINFO)
        End If
    End Sub

    Private Sub LoadExistingDetails()
        Dim s As String = pelritoUtils.GetSetting("NumVideos", _sINFO)
        ' A stored count below 1 falls back to a single video.
        If pelritoUtils.ToInt(s) < 1 Then s = 1
        cboNumVideos.Text = s
        s = pelritoUtils.GetSetting("GMToffset", _sINFO)
        ' A missing GMT offset defaults to "+1".
        If s = "" Then s = "+1"
        txtGMToffset.Text = s
        txtCL.Text = pelritoUtils.GetSetting("CL", _sINFO)
        txtReflectKML.Text = pelritoUtils.GetSetting("REFLECTKML", _sINFO)
        txtFPS.Text = pelritoUtils.GetSetting("FPS", _sINFO)
        LoadIndividualVideo(1)
        ' The second video's fields are loaded only when more than one video is set.
        If pelritoUtils.ToInt(cboNumVideos.Text) > 1 Then LoadIndividualVideo(2)
    End Sub


    Public Sub myInit(ByVal sINFO As String)
        _sINFO = sINFO
        txtJFL.Text = _sINFO
        LoadExistingDetails()
    End Sub

    ''' <summary>
    ''' Both video groups are written whatever NumVideos says, so video 2 values persist while its
    ''' group is hidden.
    ''' </summary>
    Private Sub SaveSettings()
        pelritoUtils.SetSetting("NumVideos", cboNumVideos.Text, _sINFO)
        pelritoUtils.SetSetting("GMToffset", txtGMToffset.Text, _sINFO)
        pelritoUtils.SetSetting("CL", txtCL.Text, _sINFO)
        pelritoUtils.SetSetting("REFLECTKML", txtReflectKML.Text, _sINFO)
        pelritoUtils.SetSetting("FPS", txtFPS.Text, _sINFO)
        pelritoUtils.SetSetting("VS1MPG", txtStream1.Text, _sINFO)
        pelritoUtils.SetSetting("VS1StartTime", txtStartTime1.Text, _sINFO)
        pelritoUtils.SetSetting("VS1Log", txtLog1.Text, _sINFO)
        pelritoUtils.SetSetting("VS2MPG", txtStream2.Text, _sINFO)
        pelritoUtils.SetSetting("VS2StartTime", txtStartTime2.Text, _sINFO)
        pelritoUtils.SetSetting("VS2Log", txtLog2.Text, _sINFO)


    End Sub

    ''' <summary>
    ''' Looks in the unpack folder for exactly one frame whose name contains _000000_ and returns
    ''' its creation time, e.g. 14:03:07.250. No match, several matches or any exception returns "".
    ''' </summary>
    Private Function FindFirstImageTime(ByVal sZIP As String)
        Dim sPath As String = pelritoUtils.GetTempFolder & "\Video" & "\" & IO.Path.GetFileNameWithoutExtension(sZIP)
        Try
            Dim aFile As String() = Directory.GetFiles(sPath, "*_000000_*.*")
            If aFile.Count = 1 Then
                Dim dtCreate As DateTime = File.GetCreationTime(aFile(0))
                Return dtCreate.ToString("HH:mm:ss.fff")
            End If
        Catch
        End Try
        Return ""
    End Function

    Private Sub txtStream1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStream1.LostFocus
        ' Only an existing directory triggers the prompt. Only its last name part is used, so
        ' D:\Video\Run1 is searched as <temp>\Video\Run1.
        If Not Directory.Exists(txtStream1.Text) Then Exit Sub
        If MsgBox("Reset Video Start time", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            txtStartTime1.Text = FindFirstImageTime(txtStream1.Text)
        End If
    End Sub

    Private Sub txtStream1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStream1.TextChanged

    End Sub

    Private Sub lnkAccept_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAccept.LinkClicked
        bAccepted = True
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub cboNumVideos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNumVideos.SelectedIndexChanged
        ' The second stream's group is shown only for two or more videos.
        GroupBox2.Visible = (cboNumVideos.Text >= 2)

    End Sub

    Private Sub txtStream2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStream2.LostFocus
        If Not Directory.Exists(txtStream2.Text) Then Exit Sub
        If MsgBox("Reset Video Start time", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            txtStartTime2.Text = FindFirstImageTime(txtStream2.Text)
        End If
    End Sub

    Private Sub txtStream2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStream2.TextChanged

    End Sub

    Private Sub lnkBrowse1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBrowse1.LinkClicked
        Dim s As String = SelectFile(OpenFileDialog, "Select Primary Image Stream", pelritoUtils.GetMyDaldarixDesktopDataFolder & "\VideoLibrary", "", "Zipped Image Stream (*.zip)|*.zip")
        If s = "" Then Exit Sub
        txtStream1.Text = s
        ' When unpacking fails, the start time is left as it was.
        If Not Unpackage(txtStream1.Text) Then Exit Sub
        ' An existing start time is kept here, whereas the LostFocus handler asks before replacing
        ' it.
        If txtStartTime1.Text = "" Then txtStartTime1.Text = FindFirstImageTime(txtStream1.Text)
    End Sub

    Private Sub lnkBrowse2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBrowse2.LinkClicked
        Dim s As String = SelectFile(OpenFileDialog, "Select Secondary Image Stream", pelritoUtils.GetMyDaldarixDesktopDataFolder & "\VideoLibrary", "", "Zipped Image Stream (*.zip)|*.zip")
        If s = "" Then Exit Sub
        txtStream2.Text = s
        If Not Unpackage(txtStream2.Text) Then Exit Sub
        If txtStartTime2.Text = "" Then txtStartTime2.Text = FindFirstImageTime(txtStream2.Text)

    End Sub

    ''' <summary>
    ''' Takes the _FOID of the first LINESTRING line in the centreline file. If the job file has no
    ''' line with that _FOID, every centreline line containing "_FOID" is appended to it.
    ''' </summary>
    Private Sub AppendCLtoJob(ByVal sCL As String, ByVal sJFL As String)
        Dim aCL As List(Of String) = pelritoUtils.ReadAllLines(sCL)
        If aCL.Count <= 0 Then Exit Sub

        Dim sFOID As String = ""
        For Each s As String In aCL
            If s.Contains("LINESTRING") Then
                sFOID = pelritoUtils.ExtractJSONfield("_FOID", s)
                Exit For
            End If
        Next

        ' A centreline without a LINESTRING line, or with no _FOID on it, adds nothing.
        If sFOID = "" Then Exit Sub
        Dim aJFL As List(Of String) = pelritoUtils.ReadAllLines(sJFL)
        Dim bFound As Boolean = False
        For Each s1 As String In aJFL
            Dim sFOID_test As String = pelritoUtils.ExtractJSONfield("_FOID", s1)
            ' The loop does not stop at a match; every job line is checked.
            If sFOID_test = sFOID Then bFound = True
        Next
        If bFound Then Exit Sub
        MsgBox("Appending CL to JOB")
        ' Opened in append mode, so existing job lines are kept and a missing file is created.
        Dim sw As New StreamWriter(sJFL, True)
        For Each s As String In aCL
            If s.Contains("_FOID") Then sw.WriteLine(s)
        Next
        sw.Close()

    End Sub
    Private Sub lnkLocateCl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLocateCl.LinkClicked
        Dim s As String = SelectFile(OpenFileDialog, "Select Alignment Reference", pelritoUtils.GetMyDaldarixDesktopDataFolder, "", "Alignment Reference JOB (*.jfl)|*.jfl")
        If s = "" Then Exit Sub
        txtCL.Text = s

        ' The job file is txtJFL's path with the extension forced to .JFL.
        AppendCLtoJob(txtCL.Text, IO.Path.ChangeExtension(txtJFL.Text, ".JFL"))
    End Sub

    Private Sub lnkAbort_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAbort.LinkClicked
        ' Nothing is saved, so changes made on the form are discarded.
        bAccepted = False
        Me.Close()
    End Sub

    Private Sub lnkLocateReflectKML_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLocateReflectKML.LinkClicked
        Dim s As String = SelectFile(OpenFileDialog, "Select Reflectivity Survey Results", pelritoUtils.GetMyDaldarixDesktopDataFolder, "", "Reflectivity Survey Results (*.kmz)|*.kmz")
        If s = "" Then Exit Sub
        txtReflectKML.Text = s
    End Sub

    Private Sub txtReflectKML_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReflectKML.TextChanged

    End Sub
End Class
