''' <summary>
''' Plane survey geometry. Bearings are in radians clockwise from north (+Y), so adding PI/2 turns
''' to the right of travel.
''' </summary>
Public Module pelritoMaths

    Public Function GetDist(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    Public Function GetBearing(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim dBrg As Double = Math.Atan2(x2 - x1, y2 - y1)
        If dBrg < 0 Then dBrg += 2 * Math.PI
        Return dBrg
    End Function

    Public Sub BrgDistCalc2D(ByVal x As Double, ByVal y As Double, ByVal dBrg As Double, ByVal dDist As Double, ByRef dNewX As Double, ByRef dNewY As Double)
        dNewX = x + dDist * Math.Sin(dBrg)
        dNewY = y + dDist * Math.Cos(dBrg)
    End Sub

    ''' <summary>
    ''' The distance along the polyline to the foot of pt and pt's offset from it, right of travel
    ''' positive. False with fewer than two vertices or when pt lies beyond either end.
    ''' </summary>
    Public Function CalcChainageDownLine(ByVal line As List(Of dPT3d), ByVal pt As dPT3d, ByRef dChn As Double, ByRef dOffset As Double) As Boolean
        If line.Count < 2 Then Return False
        Dim dBest As Double = Double.MaxValue, dStart As Double = 0
        Dim bBeyond As Boolean = True
        For i As Integer = 0 To line.Count - 2
            Dim dx As Double = line(i + 1).X - line(i).X, dy As Double = line(i + 1).Y - line(i).Y
            Dim dLen As Double = Math.Sqrt(dx * dx + dy * dy)
            If dLen > 0 Then
                Dim px As Double = pt.X - line(i).X, py As Double = pt.Y - line(i).Y
                Dim dAlong As Double = (px * dx + py * dy) / dLen
                Dim dClamped As Double = Math.Max(0, Math.Min(dLen, dAlong))
                Dim dDist As Double = GetDist(line(i).X + dx * dClamped / dLen, line(i).Y + dy * dClamped / dLen, pt.X, pt.Y)
                If dDist < dBest Then
                    dBest = dDist
                    dChn = dStart + dClamped
                    dOffset = (px * dy - py * dx) / dLen
                    bBeyond = (i = 0 And dAlong < 0) Or (i = line.Count - 2 And dAlong > dLen)
                End If
                dStart += dLen
            End If
        Next
        Return Not bBeyond
    End Function

    ''' <summary>
    ''' The point at dChn along the polyline, moved square to it by dOffset (right positive).
    ''' Chainages beyond the ends carry on along the first or last segment.
    ''' </summary>
    Public Function CalcXYDownLine(ByVal line As List(Of dPT3d), ByVal dChn As Double, ByVal dOffset As Double) As dPT3d
        If line.Count < 2 Then Return New dPT3d(line(0))
        Dim i As Integer = 0
        Dim dLen As Double = GetDist(line(0).X, line(0).Y, line(1).X, line(1).Y)
        While dChn > dLen And i < line.Count - 2
            dChn -= dLen
            i += 1
            dLen = GetDist(line(i).X, line(i).Y, line(i + 1).X, line(i + 1).Y)
        End While
        Dim dBrg As Double = GetBearing(line(i).X, line(i).Y, line(i + 1).X, line(i + 1).Y)
        Dim oPt As New dPT3d(line(i))
        If dLen > 0 Then oPt.Z += (line(i + 1).Z - line(i).Z) * dChn / dLen
        BrgDistCalc2D(line(i).X, line(i).Y, dBrg, dChn, oPt.X, oPt.Y)
        BrgDistCalc2D(oPt.X, oPt.Y, dBrg + Math.PI / 2, dOffset, oPt.X, oPt.Y)
        Return oPt
    End Function

    ''' <summary>
    ''' Adds the vertices of a WKT "LINESTRING (x y[ z], ...)" to pts.
    ''' </summary>
    Public Sub WKTtoPTS(ByVal sWKT As String, ByVal pts As List(Of dPT3d))
        Dim iOpen As Integer = sWKT.IndexOf("("), iClose As Integer = sWKT.LastIndexOf(")")
        If iOpen < 0 Or iClose < iOpen Then Exit Sub
        For Each sVertex As String In sWKT.Substring(iOpen + 1, iClose - iOpen - 1).Split(","c)
            Dim s() As String = sVertex.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If s.Length >= 2 Then
                pts.Add(New dPT3d(pelritoUtils.ToDouble(s(0)), pelritoUtils.ToDouble(s(1)), If(s.Length > 2, pelritoUtils.ToDouble(s(2)), 0)))
            End If
        Next
    End Sub
End Module
