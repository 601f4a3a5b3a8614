''' <summary>
''' A survey point: X east, Y north, Z height.
''' </summary>
Public Class dPT3d
    Public X As Double
    Public Y As Double
    Public Z As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double)
        X = dX
        Y = dY
        Z = dZ
    End Sub

    Public Sub New(ByVal oOther As dPT3d)
        Me.New(oOther.X, oOther.Y, oOther.Z)
    End Sub
End Class
