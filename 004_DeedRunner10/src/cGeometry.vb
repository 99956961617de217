' Plane geometry on X/Y pairs: the length of a line, and a point reached by turning from a line's
' direction and going a given distance. Results come back through ByRef parameters. Both public
' routines use m_P0 and m_P1 as scratch and clear them at the end.
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class cGeometry
    Private m_Length As Double
    Private m_P0 As Point2d
    Private m_P1 As Point2d
    Const m_PI As Double = 3.1415926536

    Public Sub MSLineLength( _
                            ByRef dLength As Double, _
                            ByRef dP0X As Double, _
                            ByRef dP0Y As Double, _
                            ByRef dP1X As Double, _
                            ByRef dP1Y As Double _
                            )

        m_P0 = New Point2d
        m_P1 = New Point2d

        m_P0.X = dP0X
        m_P0.Y = dP0Y

        m_P1.X = dP1X
        m_P1.Y = dP1Y

        ' Straight-line distance; for (0, 0) to (3, 4) this gives 5.
        dLength = ((m_P1.X - m_P0.X) ^ 2 + (m_P1.Y - m_P0.Y) ^ 2) ^ 0.5

        m_P0 = Nothing
        m_P1 = Nothing

    End Sub

    ''' <summary>
    ''' Returns the azimuth of the direction from dP0 to dP1 in radians, clockwise from +Y, from 0
    ''' up to 2π. Coincident points get π.
    ''' </summary>
    Private Function BackAzimuth( _
                           ByRef dP0 As Point2d, _
                           ByRef dP1 As Point2d _
                           ) As Double

        Dim dAZ As Double
        Dim dBaseAngle As Double

        Dim dY As Double
        Dim dX As Double

        dX = dP1.X - dP0.X
        dY = dP1.Y - dP0.Y

        Debug.Print(TabLayout("DX", dX, "DY", dY))

        'get base azimuth
        If Not dY = 0 Then

            ' Atan gives an angle within ±π/2, which the cases below move into the right quadrant.
            ' dY = 0 is skipped to avoid dividing by zero.
            dBaseAngle = System.Math.Atan(dX / dY)

        End If

        If dY = 0 And dX < 0 Then dAZ = 3 * m_PI / 2
        If dY = 0 And dX > 0 Then dAZ = m_PI / 2
        If dY = 0 And dX = 0 Then dAZ = m_PI

        If dY > 0 And dX >= 0 Then dAZ = dBaseAngle
        ' Example: dX = -1, dY = 1 gives a base of -π/4 and an azimuth of 7π/4.
        If dY > 0 And dX < 0 Then dAZ = 2 * m_PI - Math.Abs(dBaseAngle)

        If dY < 0 And dX >= 0 Then dAZ = m_PI - Math.Abs(dBaseAngle)
        If dY < 0 And dX < 0 Then dAZ = m_PI + Math.Abs(dBaseAngle)

        Return dAZ

    End Function

    Public Sub MSLinePointCompute( _
                            ByRef dPRX As Double, _
                            ByRef dPRY As Double, _
                            ByRef dLength As Double, _
                            ByRef dAngle As Double, _
                            ByRef dP0X As Double, _
                            ByRef dP0Y As Double, _
                            ByRef dP1X As Double, _
                            ByRef dP1Y As Double _
                            )

        m_P0 = New Point2d
        m_P1 = New Point2d

        m_P0.X = dP0X
        m_P0.Y = dP0Y

        m_P1.X = dP1X
        m_P1.Y = dP1Y

        Dim dStartAzimuth As Double
        dStartAzimuth = BackAzimuth(m_P0, m_P1)

        Dim dAngle1 As Double
        dAngle1 = dStartAzimuth + dAngle

        If dAngle1 > 2 * m_PI Then
            dAngle1 = dAngle1 - 2 * m_PI
        End If

        Dim dX As Double
        Dim dY As Double

        ' Sin gives the X offset and Cos the Y offset because azimuth is measured from +Y.
        ' Example: P0 (0, 0), P1 (0, 10), dAngle π/2 and length 5 give about (5, 0).
        dX = Math.Sin(dAngle1) * dLength
        dY = Math.Cos(dAngle1) * dLength

        Dim a_coord As Point2d
        a_coord = New Point2d
        a_coord.X = m_P0.X + dX
        a_coord.Y = m_P0.Y + dY


        dPRX = a_coord.X
        dPRY = a_coord.Y

        m_P0 = Nothing
        m_P1 = Nothing

    End Sub

End Class
