Option Strict Off
Option Explicit On

Friend Module modXGGeoCode

	' the point array is the array of points from which the screen modMapInfoRegionArray is
	' instantiated.  The existence of the project and form in this MDI indicate that
	' the form is the active form. The variable gvarDesign determines wether decorations
	' are printed or not.
	Public gvarDesign As Boolean

	' variable to hold the error information
	Public gvarErr As clsdnErr

	' constant to hold the module identifier in error logging
	Const MODULE_NAME As String = "modXGGeoCode."

    ''' <summary>
    ''' Splits at the last backslash or slash, e.g. "C:\a\b.txt" gives name "b.txt" and path "C:\a\" with the
    ''' trailing backslash. With neither both outputs are left unchanged.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        On Error Resume Next
        Dim pos As Integer
        For pos = Len(fName) To 1 Step -1
            If Mid(fName, pos, 1) = "\" Or Mid(fName, pos, 1) = "/" Then
                ReturnName = Mid(fName, pos + 1)
                ReturnPath = Left(fName, pos)
                Exit For
            End If
        Next pos
    End Sub

    ''' <summary>
    ''' Int floors, so negatives work too: -3 / 2 = -1.5 floors to -2, and -4 differs from -3,
    ''' giving True.
    ''' </summary>
    Public Function IsOdd(ByVal n As Integer) As Boolean

        If Int(n / 2) * 2 = n Then
            Return False
        Else
            Return True
        End If
    End Function
    Friend Function GetDistanceF(ByVal argPT1 As System.Drawing.PointF, ByVal argPT2 As System.Drawing.PointF) As Double
        ' returns measured distance between 2 points
        Dim iArray(1) As System.Drawing.PointF
        iArray(0) = argPT1
        iArray(1) = argPT2
        Return MeasureDistance(iArray)
    End Function
    ''' <summary>
    ''' Sums segment lengths along the path in order, e.g. (0,0),(3,4),(3,10) gives 5 + 6 = 11.
    ''' Fewer than two points gives 0.
    ''' </summary>
    Friend Function MeasureDistance(ByVal argPntF() As System.Drawing.PointF) As Double
        ' measures the distance for a list of points not necessarily on a line
        Dim iCnt As Integer, idist As Double = 0
        Dim rdist As Double
        For iCnt = 0 To argPntF.Length - 2
            rdist = ((argPntF(iCnt).X - argPntF(iCnt + 1).X) ^ 2 + (argPntF(iCnt).Y - argPntF(iCnt + 1).Y) ^ 2) ^ 0.5
            idist += rdist
        Next
        Return idist
    End Function
    ''' <summary>
    ''' Inclusive bounding-box test, not a test for lying on the segment: with ends (0,0) and (4,2),
    ''' the point (1,2) returns True.
    ''' </summary>
    Friend Function PointisBetween(ByVal argP1F As System.Drawing.PointF, ByVal argP2f As System.Drawing.PointF, ByVal argTest As System.Drawing.PointF) As Boolean
        ' tests for presence of point between other 2 points
        ' Used to verify that a pick point is between the coordinates of the long and short sides of a parcel
        Try
            Dim fBetween As Boolean = True
            If argP1F.X < argP2f.X Then
                If argTest.X >= argP1F.X And argTest.X <= argP2f.X Then
                Else : fBetween = False
                End If
            Else
                If argTest.X >= argP2f.X And argTest.X <= argP1F.X Then
                Else : fBetween = False
                End If
            End If
            If argP1F.Y < argP2f.Y Then
                If argTest.Y >= argP1F.Y And argTest.Y <= argP2f.Y Then
                Else : fBetween = False
                End If
            Else
                If argTest.Y >= argP2f.Y And argTest.Y <= argP1F.Y Then
                Else : fBetween = False
                End If
            End If
            Return fBetween
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Gives the foot of the perpendicular from PickPt on the infinite line through the two points,
    ''' so it can fall outside the segment. Every return statement yields True.
    ''' </summary>
    Friend Function GetPerp(ByRef RetX As Double, ByRef RetY As Double, ByVal LinePt1 As System.Drawing.PointF, ByVal LinePt2 As System.Drawing.PointF, ByVal PickPt As System.Drawing.PointF) As Boolean
        ' calculates the perpendicular coordinates formed by an offset point to a line. Coordinate system is standard in which Y increases
        'upwards (opposite YUP in mapinfo). when Y increases  X rotates "counter clockwise" 
        'this function should work for any line with any slope but line should not be dead horizontal or dead vertical - fudge factor is used. In the case of
        'lines with grades form 44 degree angles to 46 degree angles, in %age terms defines portion of line made perpendicular by the addition of a short line segment. The
        'length of this segment is calculated as for the short sides of rectangle perpendiculars
        ' uses standard algebraic formulae {y=mx+c} for the 2 lines, [v~ = -1/m for perpendicular lines,
        ' y= mx + c, y= v~x +d then (mx+c)-(v~x+d) = 0 then x ={d-c}/{m-v~}, y=mx+c where x,y is intersect point of 2 lines}

        If Not gvarDesign Then
            ' Outside design mode runtime errors are logged and execution resumes at the statement
            ' after the failing one; in design mode they propagate to the caller.
            On Error GoTo NextCheck
        End If
        gvarErr.Clear()
        ' Lines within 0.01 in X are treated as vertical, which keeps the slope below from
        ' becoming huge or infinite.
        If Math.Abs(LinePt1.X - LinePt2.X) < 0.01 Then
            RetX = LinePt1.X
            RetY = PickPt.Y
            Return True
        End If
        ' A horizontal line would give m = 0 and make -1 / m infinite.
        If LinePt1.Y = LinePt2.Y Then
            RetX = PickPt.X
            RetY = LinePt1.Y
            Return True
        End If
        '  textline has 2 coordinates (p1x, p1y) and (p2x, p2y)
        ' If p2x = p1x textline is dead vertical
        'If p2y = p1y textline is dead horizontal
        Dim m, v, c, d As Double
        ' Example: line (0,0)-(2,2) and pick (0,2) give m = 1, v = -1, c = 0, d = 2, so x =
        ' (0-2)/(-1-1) = 1 and y = 1.
        m = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)
        v = -1 / m
        ' y=mx+c therefor  c = y- mx
        c = LinePt1.Y - m * LinePt1.X
        ' y=vx+d therefor  d = y - vx
        d = PickPt.Y - v * PickPt.X
        ' mx+c=vx+d, x = (c-d)/(v-m)
        RetX = (c - d) / (v - m)
        RetY = m * RetX + c
        Return True
NextCheck:
        gvarErr.LogErr(gvarErr.Number, "modXGGeoCode.GetPerp", 0)
        gvarErr.SetLastError(gvarErr.Number)
        Resume Next
    End Function
	''' <summary>
	''' Direction runs from argStartPt to argPerpPt and the pick offset is measured from argPerpPt;
	''' left assumes Y increases upward. For diagonal directions True needs the offset in one
	''' quadrant, e.g. start (0,0), perp (1,1): pick (0,3) gives True but pick (2,5) gives False.
	''' </summary>
	Friend Function PickPointLeft(ByVal argPickPt As System.Drawing.PointF, ByVal argStartPt As System.Drawing.PointF, ByVal argPerpPt As System.Drawing.PointF) As Boolean
		' calculates whether the pick point in relation to the vector of the long line is to the left side. this simple formula
		' is called (Determinant = (((X2-X1)*(Y-Y1)) - ((Y2-Y1)*(X-X1)))) and returns a negative values if a pick point
		' is to the left of a vector and a positive value if a pick point is to the right of the vector.
		' The implementation here uses the simpler but more verbose method of evaluating the vector of the long line and locating the pick point
		' quadrant in relation to the end of the long line. Does the world a good. The long line MUST be
		' perpendicular, if anomaly occurs (too many perpendiculars calculated or perpendicular points do not form the 4 coordinates
		' of two sides of parcel) system will go into loop.  Calling routine should ensure that only one perpendicular is added for each attempt.
		' *** Efficiency modified to test for line vector with direction left or right
		Dim iX As Double = argPerpPt.X - argStartPt.X
		Dim iY As Double = argPerpPt.Y - argStartPt.Y
		Dim iPX As Double = argPickPt.X - argPerpPt.X
		Dim iPY As Double = argPickPt.Y - argPerpPt.Y
		' Zero tests are exact, so a nearly axis-aligned vector takes a diagonal branch.
		If iX = 0 And iY > 0 Then
			' line vector up on y axis
			If iPX < 0 Then
				Return True
			Else : Return False
			End If
		ElseIf iX = 0 And iY < 0 Then
			' line vector down y axis
			If iPX > 0 Then
				Return True
			Else : Return False
			End If
        ElseIf iY = 0 And iX > 0 Then
            ' line vector up on x axis
            If iPY > 0 Then
                Return True
            Else : Return False
            End If
        ElseIf iY = 0 And iX < 0 Then
            ' line vector down on x axis
            If iPY < 0 Then
                Return True
            Else : Return False
            End If
        ElseIf iY > 0 And iX > 0 Then
            ' vector in NE quadrant
            If iPX < 0 And iPY > 0 Then
                Return True
            Else : Return False
            End If
        ElseIf iY < 0 And iX > 0 Then
            ' vector in SE quadrant
            If iPX > 0 And iPY > 0 Then
                Return True
            Else : Return False
            End If
        ElseIf iY > 0 And iX < 0 Then
            ' vector in NW quadrant
            If iPX < 0 And iPY < 0 Then
                Return True
            Else : Return False
            End If
        ElseIf iY < 0 And iX < 0 Then
            ' vector in SW quadrant
            If iPX > 0 And iPY < 0 Then
                Return True
            Else : Return False
            End If
        Else
            ' Coincident start and perpendicular points give False.
            Return False
        End If
    End Function
End Module
