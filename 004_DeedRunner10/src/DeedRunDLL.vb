' Top-level object that hands out one shared Geometry, Utility and DeedFileIO, created in the
' constructor, and one Deeds list created on first read. Callers reach every helper through these
' properties, so replacing one through its setter changes what all later callers get.
Option Explicit On
<System.Runtime.InteropServices.ProgId("DeedRunDLL_NET.DeedRunDLL")> Public Class DeedRunDLL
    Private mvarDeeds As Deeds
    Private mvarGeometry As Geometry
    Private mvarUtility As Utility
    Private mvarDeedFileIO As DeedFileIO
    Public Property DeedFileIO() As DeedFileIO
        Get
            DeedFileIO = Me.mvarDeedFileIO
        End Get
        Set(ByVal val As DeedFileIO)
            Me.mvarDeedFileIO = val
        End Set
    End Property
    Public Property Utility() As Utility
        Get
            Utility = Me.mvarUtility
        End Get
        Set(ByVal val As Utility)
            Me.mvarUtility = val
        End Set
    End Property
    Public Property Geometry() As Geometry
        Get
            Geometry = Me.mvarGeometry
        End Get
        Set(ByVal val As Geometry)
            Me.mvarGeometry = val
        End Set
    End Property
    Public Property Deeds() As Deeds
        Get
            ' A Deeds set to Nothing is replaced by a new empty list on the next read. The other
            ' three properties are not recreated, so they return Nothing once cleared.
            If mvarDeeds Is Nothing Then
                mvarDeeds = New Deeds
            End If
            Deeds = mvarDeeds
        End Get
        Set(ByVal val As Deeds)
            Me.mvarDeeds = val
        End Set
    End Property
    Private Sub Class_Initialize_Renamed()
        mvarGeometry = New Geometry
        mvarUtility = New Utility
        mvarDeedFileIO = New DeedFileIO
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Run from Finalize; it only drops references.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarDeedFileIO = Nothing
        mvarUtility = Nothing
        mvarGeometry = Nothing
        mvarDeeds = Nothing
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
