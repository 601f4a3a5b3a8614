''' <summary>
''' Example host: a form that MultiPlayerUI fills, loading the job named on the command line once
''' the form shows, and writing the control's position events to the console.
''' </summary>
Module Program
    Private WithEvents myPlayer As MultiPlayerUI

    Sub Main(ByVal args() As String)
        Dim frm As New Form With {.Text = "evvaNo", .Size = New Drawing.Size(800, 560)}
        myPlayer = New MultiPlayerUI With {.Dock = DockStyle.Fill}
        frm.Controls.Add(myPlayer)
        AddHandler frm.Shown, Sub() If Not myPlayer.LoadInfoFile(args(0)) Then frm.Close()
        Application.Run(frm)
    End Sub

    Private Sub myPlayer_eNewVideoPosition(ByVal iFunc As Integer, ByVal X As Double, ByVal Y As Double) Handles myPlayer.eNewVideoPosition
        Console.WriteLine("Position {0}: X={1:0.000} Y={2:0.000}", iFunc, X, Y)
    End Sub

    Private Sub myPlayer_eRecordVideoPosition(ByVal iFunc As Integer, ByVal X As Double, ByVal Y As Double, ByVal dChn As Double, ByVal dOffset As Double) Handles myPlayer.eRecordVideoPosition
        Console.WriteLine("Recorded {0}: X={1:0.000} Y={2:0.000} Chn={3:0.000} Offset={4:0.000}", iFunc, X, Y, dChn, dOffset)
    End Sub
End Module
