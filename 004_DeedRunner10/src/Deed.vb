' Gathers what is held for one deed: its info, calls, point of beginning, statistics, corners,
' points, extent and a key. The constructor creates DeedInfo, POB and DeedStats. DeedCalls,
' Corners and DeedPoints are created on first read, so callers can add to them without setting
' them first. Extent starts as Nothing and holds only what a caller assigns.
Imports System.Runtime.InteropServices

<ProgId("Deed_NET.Deed")> _
Public Class Deed

    Private mvarDeedInfo As DeedInfo
    Private mvarDeedCalls As DeedCalls
    Private mvarExtent As Rectangle
    Private mvarPOB As POB
    Private mvarDeedStats As DeedStats
    Private mvarCorners As Corners
    Private mvarDeedPoints As DeedPoints
    Private mvarDeedKey As String

    Public Property DeedKey() As String
        Get
            DeedKey = mvarDeedKey
        End Get
        Set(ByVal value As String)
            mvarDeedKey = value
        End Set
    End Property

    Public Property DeedPoints() As DeedPoints
        Get

            ' Reading after Nothing was assigned creates a fresh empty DeedPoints, so this getter
            ' never returns Nothing. Corners and DeedCalls behave the same way.
            If mvarDeedPoints Is Nothing Then
                mvarDeedPoints = New DeedPoints
            End If

            DeedPoints = mvarDeedPoints
        End Get
        Set(ByVal value As DeedPoints)

            mvarDeedPoints = value
        End Set
    End Property

    Public Property Corners() As Corners
        Get

            If mvarCorners Is Nothing Then
                mvarCorners = New Corners
            End If

            Corners = mvarCorners
        End Get
        Set(ByVal value As Corners)

            mvarCorners = value
        End Set
    End Property

    Public Property DeedStats() As DeedStats
        Get

            ' Unlike the collection properties, DeedStats, POB and DeedInfo are not re-created, so
            ' after Nothing is assigned their getters return Nothing.
            DeedStats = mvarDeedStats
        End Get
        Set(ByVal value As DeedStats)

            mvarDeedStats = value
        End Set
    End Property

    Public Property POB() As POB
        Get

            POB = mvarPOB
        End Get
        Set(ByVal value As POB)

            mvarPOB = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class computes this from the calls; it holds the rectangle that was last
    ''' set.
    ''' </summary>
    Public Property Extent() As Rectangle
        Get

            Extent = mvarExtent
        End Get
        Set(ByVal value As Rectangle)

            mvarExtent = value
        End Set
    End Property

    Public Property DeedCalls() As DeedCalls

        Get
            If mvarDeedCalls Is Nothing Then
                mvarDeedCalls = New DeedCalls
            End If

            DeedCalls = mvarDeedCalls

        End Get
        Set(ByVal value As DeedCalls)

            mvarDeedCalls = value

        End Set
    End Property

    Public Property DeedInfo() As DeedInfo
        Get

            DeedInfo = mvarDeedInfo
        End Get
        Set(ByVal value As DeedInfo)

            mvarDeedInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Runs from New, so these three objects exist from construction onward.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarDeedInfo = New DeedInfo
        mvarPOB = New POB
        mvarDeedStats = New DeedStats
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        'destroys all collected objects
        mvarDeedPoints = Nothing
        mvarCorners = Nothing
        mvarDeedStats = Nothing
        mvarPOB = Nothing
        mvarDeedCalls = Nothing
        mvarDeedInfo = Nothing
    End Sub

End Class
