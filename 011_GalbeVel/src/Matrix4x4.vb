''' <summary>A 4 x 4 transform: rotation rows a, b, c and translation tx, ty, tz (last row 0 0 0 1).</summary>
Public Structure Matrix4x4
    Dim a1 As Double
    Dim a2 As Double
    Dim a3 As Double
    Dim b1 As Double
    Dim b2 As Double
    Dim b3 As Double
    Dim c1 As Double
    Dim c2 As Double
    Dim c3 As Double
    Dim tx As Double
    Dim ty As Double
    Dim tz As Double
End Structure
