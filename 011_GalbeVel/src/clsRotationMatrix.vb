' Estimates rotation angles between two matched point sets: a reference list and a cloud list
' whose entries pair up by index. The constructor loads three sample pairs and asks the averaging
' helpers for the angle about each axis, as seen from the first pair. It logs those angles and
' builds a rotation matrix from the X angle alone. Each averaging helper calls its per-pair helper
' once for every other index. Each per-pair helper shifts a reference point so that the anchor
' pair coincides, then measures in one coordinate plane.
Imports System.Math
Public Class clsRotationMatrix

    ''' <summary>
    ''' Cloud and reference lists must stay the same length and in the same order, because every
    ''' angle helper reads both with one index.
    ''' </summary>
    Friend pntListCloud As New List(Of PNT2D)
    Friend pntlistRef As New List(Of PNT2D)

    ''' <summary>
    ''' Averages over all points except holdAngle and divides by Count-1. For the three points
    ''' loaded here, GetAveZAngle(0) returns (GetZAngle(0,1)+GetZAngle(0,2))/2. With a single point
    ''' the division is 0/0 and yields NaN.
    ''' </summary>
    Private Function GetAveZAngle(ByVal holdAngle As Integer) As Double
        Dim pCount As Integer = pntListCloud.Count
        Dim aveSum As Double = 0
        Dim sAngle As Double
        Dim i As Integer
        For i = 0 To pCount - 1
            If i <> holdAngle Then
                sAngle = GetZAngle(holdAngle, i)
                aveSum += sAngle
            End If
        Next
        Return aveSum / (pCount - 1)
    End Function
    Private Function GetAveXAngle(ByVal holdAngle As Integer) As Double
        Dim pCount As Integer = pntListCloud.Count
        Dim aveSum As Double = 0
        Dim sAngle As Double
        Dim i As Integer
        For i = 0 To pCount - 1
            If i <> holdAngle Then
                sAngle = GetXAngle(holdAngle, i)
                aveSum += sAngle
            End If
        Next
        Return aveSum / (pCount - 1)
    End Function
    Private Function GetAveYAngle(ByVal holdAngle As Integer) As Double
        Dim pCount As Integer = pntListCloud.Count
        Dim aveSum As Double = 0
        Dim sAngle As Double
        Dim i As Integer
        For i = 0 To pCount - 1
            If i <> holdAngle Then
                sAngle = GetYAngle(holdAngle, i)
                aveSum += sAngle
            End If
        Next
        Return aveSum / (pCount - 1)
    End Function

    ''' <summary>
    ''' Moves reference point index2 by the offset between reference and cloud point index1, so that
    ''' pair lines up. For example, ref (10,5) and cloud (2,1) give shift (8,4), and ref point
    ''' (14,9) moves to (6,5). The moved point, cloud point index1 and cloud point index2 then go to
    ''' GetAngle in the XY plane.
    ''' </summary>
    Private Function GetZAngle(ByVal index1 As Integer, ByVal index2 As Integer) As Double
        Dim pnt1 As PNT2D
        Dim pnt2 As PNT2D
        pnt1 = pntlistRef(index1)
        pnt2 = pntlistRef(index2)

        Dim cpnt1 As PNT2D
        Dim cpnt2 As PNT2D
        cpnt1 = pntListCloud(index1)
        cpnt2 = pntListCloud(index2)

        Dim shiftX As Double
        Dim shiftY As Double
        Dim shiftZ As Double
        shiftX = pnt1.X - cpnt1.X
        shiftY = pnt1.Y - cpnt1.Y
        shiftZ = pnt1.Z - cpnt1.Z

        Dim mpnt2 As PNT2D
        mpnt2.X = pnt2.X - shiftX
        mpnt2.Y = pnt2.Y - shiftY

        Dim gsAngle As Double
        gsAngle = GetAngle(mpnt2.X, mpnt2.Y, cpnt1.X, cpnt1.Y, cpnt2.X, cpnt2.Y)
        ' Multiplying by 180/PI converts a radian value to degrees, and the -1 flips the sign of
        ' the result.
        gsAngle = gsAngle * -1 * 180 / PI

        Return gsAngle

    End Function
    ''' <summary>
    ''' Same pairing as GetZAngle but measured in the YZ plane, passing Z as the first coordinate
    ''' and Y as the second.
    ''' </summary>
    Private Function GetXAngle(ByVal index1 As Integer, ByVal index2 As Integer) As Double
        Dim pnt1 As PNT2D
        Dim pnt2 As PNT2D
        pnt1 = pntlistRef(index1)
        pnt2 = pntlistRef(index2)

        Dim cpnt1 As PNT2D
        Dim cpnt2 As PNT2D
        cpnt1 = pntListCloud(index1)
        cpnt2 = pntListCloud(index2)

        Dim shiftX As Double
        Dim shiftY As Double
        Dim shiftZ As Double
        shiftX = pnt1.X - cpnt1.X
        shiftY = pnt1.Y - cpnt1.Y
        shiftZ = pnt1.Z - cpnt1.Z

        Dim mpnt2 As PNT2D
        mpnt2.Y = pnt2.Y - shiftY
        mpnt2.Z = pnt2.Z - shiftZ

        Dim gsAngle As Double
        gsAngle = GetAngle(mpnt2.Z, mpnt2.Y, cpnt1.Z, cpnt1.Y, cpnt2.Z, cpnt2.Y)
        gsAngle = gsAngle * -1 * 180 / PI

        Return gsAngle
    End Function
    ''' <summary>
    ''' Same pairing again in the XZ plane, with Z as the first coordinate and X as the second.
    ''' </summary>
    Private Function GetYAngle(ByVal index1 As Integer, ByVal index2 As Integer) As Double
        Dim pnt1 As PNT2D
        Dim pnt2 As PNT2D
        pnt1 = pntlistRef(index1)
        pnt2 = pntlistRef(index2)

        Dim cpnt1 As PNT2D
        Dim cpnt2 As PNT2D
        cpnt1 = pntListCloud(index1)
        cpnt2 = pntListCloud(index2)

        Dim shiftX As Double
        Dim shiftY As Double
        Dim shiftZ As Double
        shiftX = pnt1.X - cpnt1.X
        shiftY = pnt1.Y - cpnt1.Y
        shiftZ = pnt1.Z - cpnt1.Z

        Dim mpnt2 As PNT2D
        mpnt2.X = pnt2.X - shiftX
        mpnt2.Z = pnt2.Z - shiftZ

        Dim gsAngle As Double
        gsAngle = GetAngle(mpnt2.Z, mpnt2.X, cpnt1.Z, cpnt1.X, cpnt2.Z, cpnt2.X)
        gsAngle = gsAngle * -1 * 180 / PI

        Return gsAngle
    End Function


    Public Sub New()
        ' Reference coordinates are used as given, while every cloud coordinate is scaled by one
        ' shared factor so both sets are compared in the same units.
        Dim v1 As String = "1222726.694,254872.722,483.233" 'right plane
        Dim f1 As String = "7.058,3.403,-0.288"
        Dim angle As Double = Math.Atan2(-0.47, 47.21) * 180 / PI
        Dim v2 As String = "1222675.146,254864.043,483.703"
        Dim f2 As String = "0.722,-10.988,-0.092"
        Dim v3 As String = "1222589.999,255121.688,487.4'"
        Dim f3 As String = "-77.204,15.289,0.881"
        Dim pnt1 As PNT2D = SplitXYZ(v1, 1.0)
        Dim pnt2 As PNT2D = SplitXYZ(v2, 1.0)
        Dim pnt3 As PNT2D = SplitXYZ(v3, 1.0)
        '--- Feet
        Dim cpnt1 As PNT2D = SplitXYZ(f1, 3.2808333333333333)
        Dim cpnt2 As PNT2D = SplitXYZ(f2, 3.2808333333333333)
        Dim cpnt3 As PNT2D = SplitXYZ(f3, 3.2808333333333333)
        '---- Feet


        pntListCloud.Add(cpnt1)
        pntListCloud.Add(cpnt2)
        pntListCloud.Add(cpnt3)

        pntlistRef.Add(pnt1)
        pntlistRef.Add(pnt2)
        pntlistRef.Add(pnt3)

        ' Index 0 is the anchor pair for all three averages.
        Dim angleZ As Double = GetAveZAngle(0)
        Debug.WriteLine(angleZ.ToString)
        angleZ = 0
        Dim angleX As Double = 0
        angleX = GetAveXAngle(0)
        Debug.WriteLine("x=" & angleX.ToString)
        Dim radX As Double = angleX * PI / 180
        Dim angleY As Double
        angleY = GetAveYAngle(0)
        Debug.WriteLine("y=" & angleY.ToString)
        Dim radY As Double = angleY * PI / 180
        ' Only the X angle, converted back to radians, feeds the matrix; the Y and Z inputs are
        ' passed as 0.
        Dim m1 As Matrix4x4 = GetMatrix(radX, 0, 0)

        ' The matrix is written row by row with tab separators, and a closing row of 0 0 0 1 makes
        ' it 4x4.
        Dim res As String = ""
        res = res & m1.a1 & vbTab & m1.a2 & vbTab & m1.a3 & vbTab _
        & m1.tx & vbCrLf
        res = res & m1.b1 & vbTab & m1.b2 & vbTab & m1.b3 & vbTab _
        & m1.ty & vbCrLf
        res = res & m1.c1 & vbTab & m1.c2 & vbTab & m1.c3 & vbTab _
        & m1.tz & vbCrLf
        res = res & 0 & vbTab & 0 & vbTab & 0 & vbTab _
      & 1

    End Sub
    ''' <summary>
    ''' Expects at least three comma-separated fields, otherwise indexing throws. Val reads the
    ''' leading number of each field and gives 0 for text it cannot read. Each value is then
    ''' multiplied by argMult.
    ''' </summary>
    Private Function SplitXYZ(ByVal argS As String, ByVal argMult As Double) As PNT2D
        Dim s As String = argS
        Dim sar() As String = s.Split(","c)
        SplitXYZ.X = Val(sar(0)) * argMult
        SplitXYZ.Y = Val(sar(1)) * argMult
        SplitXYZ.Z = Val(sar(2)) * argMult
    End Function
    ''' <summary>
    ''' Builds Rz(cz)·Ry(by)·Rx(ax) with angles in radians, so a column vector is rotated about X
    ''' first, then Y, then Z. With by=cz=0 it reduces to rows (1,0,0), (0,cos ax,-sin ax) and
    ''' (0,sin ax,cos ax). Translation is always zero.
    ''' </summary>
    Private Function GetMatrix(ByVal ax As Double, ByVal by As Double,
                               ByVal cz As Double) As Matrix4x4
        GetMatrix.a1 = Cos(by) * Cos(cz)
        GetMatrix.a2 = Cos(cz) * Sin(ax) * Sin(by) - Cos(ax) * Sin(cz)
        GetMatrix.a3 = Cos(ax) * Cos(cz) * Sin(by) + Sin(ax) * Sin(cz)
        GetMatrix.b1 = Cos(by) * Sin(cz)
        GetMatrix.b2 = Cos(ax) * Cos(cz) + Sin(ax) * Sin(by) * Sin(cz)
        GetMatrix.b3 = -Cos(cz) * Sin(ax) + Cos(ax) * Sin(by) * Sin(cz)
        GetMatrix.c1 = -Sin(by)
        GetMatrix.c2 = Cos(by) * Sin(ax)
        GetMatrix.c3 = Cos(ax) * Cos(by)
        GetMatrix.tx = 0
        GetMatrix.ty = 0
        GetMatrix.tz = 0
    End Function
End Class
