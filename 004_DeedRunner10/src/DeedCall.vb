' Holds one call of a deed: the bearing in several forms, the distance both as entered and as a
' number, begin and end points, and, for curves, the radius, arc and drawing geometry. Almost
' every member is a plain stored value. No setter converts or checks anything, so keeping
' Bearing_Deg, Bearing_Rad, Deg/Min/Sec and Bearing_Str in agreement is up to whoever fills them
' in. Extent is the only computed member: it derives a bounding rectangle from BegPnt and endPnt
' each time it is called.
Imports System.Runtime.InteropServices

<ProgId("DeedCall_NET.DeedCall")> _
Public Class DeedCall
    ''' <summary>
    ''' Stored as given; no other field is derived from it in this class.
    ''' </summary>
    Private mvarDeedRunCall As String
    Private mvarsDir1 As String
    Private mvarsDir2 As String
    ''' <summary>
    ''' The degree and radian bearings are separate fields, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private mvarBearing_Deg As Double
    Private mvarBearing_Rad As Double
    Private mvarDeg As Double
    Private mvarMin As Double
    Private mvarSec As Double
    Private mvarDescription As String

    ''' <summary>
    ''' Point2d is a reference type here, since Extent tests it against Nothing. BegPnt and endPnt
    ''' therefore keep the caller's objects, and later changes to those objects show up in Extent.
    ''' </summary>
    Private mvarBegPnt As Point2d
    Private mvarEndPnt As Point2d

    Private mvarCall_ID As String
    Private mvarDist As Double
    Private mvarCallType As Short
    Private mvarExtent As Rectangle
    Private mvarBearing_Str As String
    ''' <summary>
    ''' IsCurve is only a flag. The curve fields below keep their values whether it is True or
    ''' False, so readers should check it first.
    ''' </summary>
    Private mvarIsCurve As Boolean
    Private mvarCurveDirection As String
    Private mvarCurveRadius As Double
    Private mvarCurveArcLength As Double

    ''' <summary>
    ''' RawDistance and RawUnits sit beside Dist with no conversion between them in this class. Dist
    ''' is whatever number was assigned.
    ''' </summary>
    Private mvarRawDistance As String
    Private mvarRawUnits As Integer

    Private mvarCurveArea As Double
    '*****Computed Data Needed for Drawing*********
    Private mvarCurveCenterCoord As Point2d
    Private mvarCurveChordMidCoord As Point2d
    Private mvarCurveTestCoord As Point2d
    Private mvarCurve1Coord As Point2d 'start of Curve
    Private mvarCurve2Coord As Point2d 'end of Curve
    ''' <summary>
    ''' The central angle, azimuths and bulge are stored numbers; their units are set by the code
    ''' that assigns them.
    ''' </summary>
    Private mvarCurveCentralAngle As Double
    Private mvarCurveMiddleOrdinant As Double
    Private mvarCurveStartAzimuth As Double
    Private mvarCurveEndAzimuth As Double
    Private mvarCurveBulge As Double

 
    Public Property RawDistance() As String

        Get
            RawDistance = mvarRawDistance
        End Get
        Set(ByVal dist As String)
            mvarRawDistance = dist
        End Set
    End Property

    Public Property RawUnits() As Integer

        Get
            RawUnits = mvarRawUnits
        End Get
        Set(ByVal unit As Integer)
            mvarRawUnits = unit
        End Set
    End Property

    ''' <summary>
    ''' Curve1Coord and Curve2Coord are the start and end of the arc, as the field comments say.
    ''' This class does not tie them to BegPnt or endPnt.
    ''' </summary>
    Public Property Curve2Coord() As Point2d

        Get
            Curve2Coord = mvarCurve2Coord
        End Get
        Set(ByVal coord As Point2d)
            mvarCurve2Coord = coord
        End Set
    End Property
    Public Property Curve1Coord() As Point2d

        Get
            Curve1Coord = mvarCurve1Coord
        End Get
        Set(ByVal coord As Point2d)
            mvarCurve1Coord = coord
        End Set
    End Property

    Public Property CurveTestCoord() As Point2d

        Get
            CurveTestCoord = mvarCurveTestCoord
        End Get
        Set(ByVal coord As Point2d)
            mvarCurveTestCoord = coord
        End Set
    End Property
    Public Property CurveChordMidCoord() As Point2d

        Get
            CurveChordMidCoord = mvarCurveChordMidCoord
        End Get
        Set(ByVal coord As Point2d)
            mvarCurveChordMidCoord = coord
        End Set
    End Property

    Public Property CurveCenterCoord() As Point2d

        Get
            CurveCenterCoord = mvarCurveCenterCoord
        End Get
        Set(ByVal coord As Point2d)
            mvarCurveCenterCoord = coord
        End Set
    End Property

    Public Property CurveBulge() As Double

        Get
            CurveBulge = mvarCurveBulge
        End Get
        Set(ByVal arg As Double)
            mvarCurveBulge = arg
        End Set
    End Property

    Public Property CurveEndAzimuth() As Double

        Get
            CurveEndAzimuth = mvarCurveEndAzimuth
        End Get
        Set(ByVal arg As Double)
            mvarCurveEndAzimuth = arg
        End Set
    End Property
    Public Property CurveStartAzimuth() As Double

        Get
            CurveStartAzimuth = mvarCurveStartAzimuth
        End Get
        Set(ByVal arg As Double)
            mvarCurveStartAzimuth = arg
        End Set
    End Property
    Public Property CurveMiddleOrdinant() As Double

        Get
            CurveMiddleOrdinant = mvarCurveMiddleOrdinant
        End Get
        Set(ByVal arg As Double)
            mvarCurveMiddleOrdinant = arg
        End Set
    End Property

    Public Property CurveCentralAngle() As Double

        Get
            CurveCentralAngle = mvarCurveCentralAngle
        End Get
        Set(ByVal arg As Double)
            mvarCurveCentralAngle = arg
        End Set
    End Property

    Public Property CurveArea() As Double

        Get
            CurveArea = mvarCurveArea
        End Get
        Set(ByVal arg As Double)
            mvarCurveArea = arg
        End Set
    End Property


    Public Property IsCurve() As Boolean

        Get
            IsCurve = mvarIsCurve
        End Get
        Set(ByVal arg As Boolean)
            mvarIsCurve = arg
        End Set
    End Property

    Public Property CurveDirection() As String

        Get
            CurveDirection = mvarCurveDirection
        End Get
        Set(ByVal arg As String)
            mvarCurveDirection = arg
        End Set
    End Property

    Public Property CurveRadius() As Double

        Get
            CurveRadius = mvarCurveRadius
        End Get
        Set(ByVal arg As Double)
            mvarCurveRadius = arg
        End Set
    End Property
    Public Property CurveArcLength() As Double

        Get
            CurveArcLength = mvarCurveArcLength
        End Get
        Set(ByVal arg As Double)
            mvarCurveArcLength = arg
        End Set
    End Property

    ''' <summary>
    ''' Held apart from the numeric bearings; setting it parses nothing.
    ''' </summary>
    Public Property Bearing_Str() As String

        Get
            Bearing_Str = mvarBearing_Str
        End Get
        Set(ByVal bear As String)
            mvarBearing_Str = bear
        End Set
    End Property

    Public Property CallType() As Short
        Get
            CallType = mvarCallType
        End Get
        Set(ByVal ct As Short)
            mvarCallType = ct
        End Set
    End Property

    ''' <summary>
    ''' Independent of BegPnt and endPnt: moving either point does not change it, and setting it
    ''' does not move them.
    ''' </summary>
    Public Property Dist() As Double
        Get
            Dist = mvarDist
        End Get
        Set(ByVal d As Double)
            mvarDist = d
        End Set
    End Property

    Public Property Call_ID() As String
        Get
            Call_ID = mvarCall_ID
        End Get
        Set(ByVal ID As String)
            mvarCall_ID = ID
        End Set
    End Property

    ''' <summary>
    ''' Together with BegPnt, this is all that Extent reads.
    ''' </summary>
    Public Property endPnt() As Point2d
        Get
            endPnt = mvarEndPnt
        End Get
        Set(ByVal pnt As Point2d)
            mvarEndPnt = pnt
        End Set
    End Property

    Public Property BegPnt() As Point2d
        Get
            BegPnt = mvarBegPnt
        End Get
        Set(ByVal pnt As Point2d)
            mvarBegPnt = pnt
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal str As String)
            mvarDescription = str
        End Set
    End Property


    Public Property Sec() As Double
        Get
            Sec = mvarSec
        End Get
        Set(ByVal value As Double)
            mvarSec = value
        End Set
    End Property

    Public Property Min() As Double
        Get
            Min = mvarMin
        End Get
        Set(ByVal value As Double)
            mvarMin = value
        End Set
    End Property

    Public Property Deg() As Double
        Get
            Deg = mvarDeg
        End Get
        Set(ByVal value As Double)
            mvarDeg = value
        End Set
    End Property
    Public Property Bearing_Rad() As Double
        Get
            Bearing_Rad = mvarBearing_Rad
        End Get
        Set(ByVal br As Double)
            mvarBearing_Rad = br
        End Set
    End Property
    Public Property Bearing_Deg() As Double
        Get
            Bearing_Deg = mvarBearing_Deg
        End Get
        Set(ByVal br As Double)
            mvarBearing_Deg = br
        End Set
    End Property
    Public Property sDir2() As String
        Get
            sDir2 = mvarsDir2
        End Get
        Set(ByVal d As String)
            mvarsDir2 = d
        End Set
    End Property

    Public Property sDir1() As String
        Get
            sDir1 = mvarsDir1
        End Get
        Set(ByVal d As String)
            mvarsDir1 = d
        End Set
    End Property
    Public Property DeedRunCall() As String
        Get
            DeedRunCall = mvarDeedRunCall
        End Get
        Set(ByVal str As String)
            mvarDeedRunCall = str
        End Set
    End Property

    ''' <summary>
    ''' Each call replaces the stored rectangle with a new one, so rectangles returned earlier do
    ''' not follow later changes to the points.
    ''' </summary>
    Public Function Extent() As Rectangle
        mvarExtent = New Rectangle
        ' If either point is Nothing, the result is a new Rectangle with its default edges, not
        ' Nothing. Both tests are plain Is checks, so the non-short-circuit And cannot fail here.
        If Not mvarBegPnt Is Nothing And Not mvarEndPnt Is Nothing Then

            ' The smaller X becomes left. Example: BegPnt (5, 2) and endPnt (1, 8) give left 1 and
            ' right 5. Equal X values take the Else branch, which yields the same edges.
            If mvarBegPnt.X < mvarEndPnt.X Then

                mvarExtent.rectLeft = mvarBegPnt.X
                mvarExtent.rectRight = mvarEndPnt.X

            Else

                mvarExtent.rectLeft = mvarEndPnt.X
                mvarExtent.rectRight = mvarBegPnt.X

            End If

            ' Y is handled the same way, with the smaller value as bottom, so the same example
            ' gives bottom 2 and top 8.
            If mvarBegPnt.Y < mvarEndPnt.Y Then

                mvarExtent.rectBottom = mvarBegPnt.Y
                mvarExtent.rectTop = mvarEndPnt.Y

            Else

                mvarExtent.rectBottom = mvarEndPnt.Y
                mvarExtent.rectTop = mvarBegPnt.Y

            End If

            Extent = mvarExtent
        End If
        ' Reached on both paths, so the empty rectangle is returned when a point is missing.
        Extent = mvarExtent
    End Function

End Class
