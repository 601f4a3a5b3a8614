''' <summary>
''' J5 storyboard, J6 playback, J7 navigation, J8 zoom and J11 queries, through JPGplayerUI.
''' </summary>
Public Class PlayerTests
    Private Function LoadedPlayer(ByVal sRun As String, Optional ByVal iFrames As Integer = 10) As JPGplayerUI
        Dim p As New JPGplayerUI With {.Size = New Size(400, 300)}
        Host(p)
        Assert.True(p.LoadPlayer(MakeJob(NewFolder(), sRun, iFrames), 1))
        Pump(200)
        Return p
    End Function

    <Fact>
    Public Sub J5_LoadPlayer_PlacesFramesAndDrawsTheFirst()
        Dim sDir As String = NewFolder()
        Dim p As New JPGplayerUI With {.Size = New Size(400, 300)}
        Host(p)
        Assert.True(p.LoadPlayer(MakeJob(sDir, "J5run"), 1))
        Pump(200)
        Dim aRows = ReadCSV(sDir & "/job.CSV")
        Assert.Equal(10, aRows.Count)
        For i As Integer = 0 To 9
            Assert.Equal("J5run_" & i.ToString("000000") & "_2026 06 18 13-23-23-" & (i * 100).ToString("000"), aRows(i)(0))
            Assert.Equal("1000.000", aRows(i)(2))
            Assert.Equal((2030 + i).ToString("0.000"), aRows(i)(3))
            Assert.Equal(30 + i, CDbl(aRows(i)(4)), 6)
        Next
        Assert.True(IO.File.Exists(StreamFolder("J5run") & "/FrameInfo.txt"))
        Assert.Equal(10, p.GetFrameCount())
        Assert.EndsWith("J5run_000000_2026 06 18 13-23-23-000.jpg", p.GetLoadedImageName())
        Assert.StartsWith("J5run_000000_", p.lblFrameInfo.Text)
        Assert.Equal(Color.Black.ToArgb(), ScreenPixel(p.picJPG, 50, 150).ToArgb())
    End Sub

    <Fact>
    Public Sub J5_LoadPlayer_WithNoImagesReturnsFalse()
        Dim sDir As String = NewFolder()
        Dim sInfo As String = MakeJob(sDir, "J5empty")
        pelritoUtils.SetSetting("VS1MPG", sDir & "/Missing.zip", sInfo)
        Assert.False(New JPGplayerUI().LoadPlayer(sInfo, 1))
    End Sub
End Class
