' Holds a mutable pair of Double coordinates, X and Y, each backed by a private field with no
' checks on get or set.
Option Strict Off
Option Explicit On

Friend Class XGPoint2d
    Private m_x As Double
    Private m_y As Double

    Friend Property X() As Double
        Get
            Return m_x
        End Get
        Set(ByVal value As Double)
            m_x = value
        End Set
    End Property

    Friend Property Y() As Double
        Get
            Return m_y
        End Get
        Set(ByVal value As Double)
            m_y = value
        End Set
    End Property
End Class
