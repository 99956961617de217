' Survey helpers: deed extents, bearings from coordinate differences, and conversions between
' D.MMSS text, degree-minute-second text and angles. GetBearing runs CalculateBearing, which
' writes its inputs and results into the private fields. Quad, BearingDMS, BearingRad and
' BearingStr only report what the latest call left there, so read them after GetBearing.
Option Compare Text
Option Explicit On
Imports SimpleCrypto
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<System.Runtime.InteropServices.ProgId("Utility_NET.Utility")> Public Class Utility
    Private M_DeltaX As Double
    Private m_DeltaY As Double
    Private m_BearingRad As Double
    Private m_BearingStr As String
    Private m_BearingDMS As String
    Private m_Quad As Short


    ''' <summary>
    ''' Starts from the point of beginning, widens the box over each corner point, then pads each
    ''' side by 10% of that axis's span. Points spanning X 0..100 and Y 0..50 give left -10, right
    ''' 110, bottom -5 and top 55. If all points coincide, the box has zero area.
    ''' </summary>
    Public Function GetDeedExtents(ByRef Deed As Deed) As Rectangle
        Dim oCorner As Corner
        Dim Rect As Rectangle
        Dim xMin As Double
        Dim xMax As Double
        Dim yMin As Double
        Dim yMax As Double
        Rect = New Rectangle
        xMin = Deed.POB.BegPnt.X
        yMin = Deed.POB.BegPnt.Y
        xMax = Deed.POB.BegPnt.X
        yMax = Deed.POB.BegPnt.Y
        For Each oCorner In Deed.Corners
            If oCorner.Point.X < xMin Then xMin = oCorner.Point.X
            If oCorner.Point.X > xMax Then xMax = oCorner.Point.X
            If oCorner.Point.Y < yMin Then yMin = oCorner.Point.Y
            If oCorner.Point.Y > yMax Then yMax = oCorner.Point.Y
        Next
        Rect.rectBottom = yMin - 0.1 * (yMax - yMin)
        Rect.rectLeft = xMin - 0.1 * (xMax - xMin)
        Rect.rectRight = xMax + 0.1 * (xMax - xMin)
        Rect.rectTop = yMax + 0.1 * (yMax - yMin)
        GetDeedExtents = Rect
        oCorner = Nothing
    End Function

    Public ReadOnly Property Quad() As Short
        Get
            Quad = m_Quad
        End Get
    End Property

    Public ReadOnly Property BearingDMS() As String
        Get
            BearingDMS = m_BearingDMS
        End Get
    End Property

    Public WriteOnly Property DeltaX() As Double
        Set(ByVal Value As Double)
            M_DeltaX = Value
        End Set
    End Property

    Public WriteOnly Property DeltaY() As Double
        Set(ByVal Value As Double)
            m_DeltaY = Value
        End Set
    End Property

    Public ReadOnly Property BearingRad() As Double
        Get
            BearingRad = m_BearingRad
        End Get
    End Property

    Public ReadOnly Property BearingStr() As String
        Get
            BearingStr = m_BearingStr
        End Get
    End Property

    ''' <summary>
    ''' With DeltaY = 0 it returns Nothing and leaves the fields from the previous call. Otherwise
    ''' it takes the angle from north-south in degrees as atan(|DeltaX|/|DeltaY|)·180/Pi and splits
    ''' it into degrees, minutes and truncated whole seconds. It then picks the quadrant from the
    ''' signs, with DeltaX = 0 counting as east (NE 1, SE 2, SW 3, NW 4). DeltaX = 1, DeltaY = 1
    ''' gives BearingDMS 45.0000, BearingStr N 45°00'00 then a seconds mark and E, and Quad 1.
    ''' </summary>
    Private Function CalculateBearing(ByRef DeltaX As Double, ByRef DeltaY As Double) As String
        Dim Quad As String
        Dim DegAng As Double
        Dim DegMin As Double
        Dim DegSec As Double
        Dim Pi As Double
        Pi = 3.14159265

        m_DeltaY = DeltaY
        M_DeltaX = DeltaX
        If m_DeltaY = 0 Then
            Exit Function
        End If
        'Bearing will return as a positive angle of rotation from DeltaY
        m_BearingRad = Math.Atan(Math.Abs(M_DeltaX) / Math.Abs(m_DeltaY)) * 180 / Pi
        DegAng = Int(m_BearingRad)
        DegMin = ((m_BearingRad) - DegAng) * 60
        DegSec = ((DegMin) - Int(DegMin)) * 60
        DegMin = Int(DegMin)
        m_BearingDMS = CStr(DegAng) & "." & Right("00" & Format$(DegMin, ""), 2) & Right("00" & Format$(Int(DegSec), ""), 2)
        m_BearingStr = Str(DegAng) & Chr(176) + Right("000" & Mid(Str(DegMin), 2), 2) + "'" + Right("000" & Mid(Str(Int(DegSec)), 2), 2) + Chr(34)
        If m_DeltaY >= 0 Then
            Quad = "N"
            m_BearingStr = "N" & m_BearingStr
        Else
            Quad = "S"
            m_BearingStr = "S" & m_BearingStr
        End If
        If M_DeltaX >= 0 Then
            Quad = Quad & "E"
            m_BearingStr = m_BearingStr & " E"
        Else
            Quad = Quad & "W"
            m_BearingStr = m_BearingStr & " W"
        End If
        Select Case Quad
            Case Is = "NE"
                m_Quad = 1
            Case Is = "SE"
                m_Quad = 2
            Case Is = "SW"
                m_Quad = 3
            Case Is = "NW"
                m_Quad = 4
        End Select
        Return m_BearingStr
    End Function

    ''' <summary>
    ''' Drops the sign, also in the caller's variable because dAngle is ByRef. It then builds
    ''' degrees, a degree sign, two-digit minutes, an apostrophe, seconds to three decimals and a
    ''' seconds mark. For example, 12.5 gives " 12°30'00.000", where the leading space comes from
    ''' Str.
    ''' </summary>
    Public Function DegtoDMS(ByRef dAngle As Double) As String
        Dim Pi As Double
        Dim intD As Double
        Dim intM As Double
        Dim intS As Double
        Pi = 3.14159265
        dAngle = Math.Abs(dAngle)
        ' degree part
        intD = Int(dAngle)

        ' minute part
        intM = (dAngle - intD) * (60)

        ' seconds part
        intS = ((intM - Int(intM)) * (60))

        intM = Int(intM)

        DegtoDMS = Str(intD) & Chr(176) + _
               Right("000" & Mid(Str(intM), 2), 2) + _
               "'" & Right("000" & Mid(VB6.Format(intS, "0.000"), 1), 6) + _
               Chr(34)
    End Function

    ''' <summary>
    ''' Reads D.MMSS text, treating digits past the fourth as decimal seconds, and returns radians.
    ''' For example, 45.3015 gives 45 + (30 + 15/60)/60 = 45.50417 degrees, about 0.7942. No period,
    ''' a leading period, fewer than two digits after it, or a trapped conversion error each return
    ''' -1. The ByRef sAngle is left holding only the text after the period.
    ''' </summary>
    Public Function DMStoDeg(ByRef sAngle As String) As Double
        Dim aDeg As Double
        Dim aMin As String
        Dim aSec As String
        Dim dAngle As Double
        Dim intPeriod As Short
        Dim Pi As Double
        Pi = 3.14159265
        On Error Resume Next
        intPeriod = CShort(InStr(1, sAngle, ".", CompareMethod.Text))
        If intPeriod < 2 Then
            GoTo sError
        End If
        aDeg = Left(sAngle, intPeriod - 1)
        sAngle = Mid(sAngle, intPeriod + 1)
        If Len(sAngle) < 2 Then
            GoTo sError
        End If

        aMin = Left(sAngle, 2)
        If Len(sAngle) <> 2 Then
            aSec = Mid(sAngle, 3)
            If Len(aSec) <> 2 Then
                aSec = Left(aSec, 2) & "." & Mid(aSec, 3)
            End If
        Else
            aSec = "00"
        End If
        If Err.Number = 0 Then
            dAngle = Val(aMin) + Val(aSec) / 60
            dAngle = dAngle / 60
            dAngle = Val(aDeg) + dAngle
            DMStoDeg = Math.Abs((dAngle * Pi) / 180)
        Else
            GoTo sError
        End If
        Exit Function
sError: 'catch any error
        DMStoDeg = -1
    End Function

    Public Function GetBearing(ByRef DeltaX As Double, ByRef DeltaY As Double) As String
        GetBearing = CalculateBearing(DeltaX, DeltaY)
    End Function

    ''' <summary>
    ''' Returns atan(DeltaY/DeltaX), which lies between -Pi/2 and Pi/2 and depends only on the
    ''' ratio, so (1,1) and (-1,-1) both give about 0.7854. DeltaX = 0 gives Pi/2, or -Pi/2 when
    ''' DeltaY is negative.
    ''' </summary>
    Public Function GetAngleRadians(ByRef DeltaX As Double, ByRef DeltaY As Double) As Double
        Dim Pi As Double
        Pi = 3.14159265

        If DeltaX <> 0 Then
            GetAngleRadians = Math.Atan(DeltaY / DeltaX)
        Else
            If DeltaY < 0 Then
                GetAngleRadians = -1 * Pi / 2
            Else
                GetAngleRadians = Pi / 2
            End If
        End If
    End Function

End Class
