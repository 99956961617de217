' Stand-in for GMap.NET.WindowsForms (GMap.NET 1.x): GMapOverlay with its Markers, Routes and Polygons collections,
' as 008_NorvoTor and 011_GalbeVel call them (New GMapOverlay(control, id), Id, Markers, Routes, Polygons).
' Changing a collection redraws the control the overlay belongs to.

Imports System.Collections.ObjectModel
Imports GMap.NET

Namespace GMap.NET.WindowsForms

    ''' <summary>A list of map items that redraws the overlay's control when it changes.</summary>
    Public Class GMapItemCollection(Of T As GMapItem)
        Inherits Collection(Of T)

        Private ReadOnly m_Overlay As GMapOverlay

        Friend Sub New(ByVal overlay As GMapOverlay)
            m_Overlay = overlay
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Overlay = m_Overlay
            MyBase.InsertItem(index, item)
            m_Overlay.Invalidate()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            item.Overlay = m_Overlay
            MyBase.SetItem(index, item)
            m_Overlay.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            m_Overlay.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_Overlay.Invalidate()
        End Sub
    End Class

    ''' <summary>A named layer of markers, routes and polygons on a map control.</summary>
    Public Class GMapOverlay
        Private ReadOnly m_Markers As GMapItemCollection(Of GMapMarker)
        Private ReadOnly m_Routes As GMapItemCollection(Of GMapRoute)
        Private ReadOnly m_Polygons As GMapItemCollection(Of GMapPolygon)

        Public Sub New(ByVal control As GMapControl, ByVal id As String)
            Me.Control = control
            Me.Id = id
            m_Markers = New GMapItemCollection(Of GMapMarker)(Me)
            m_Routes = New GMapItemCollection(Of GMapRoute)(Me)
            m_Polygons = New GMapItemCollection(Of GMapPolygon)(Me)
        End Sub

        Public Property Id As String
        Public Property Control As GMapControl

        Public ReadOnly Property Markers As GMapItemCollection(Of GMapMarker)
            Get
                Return m_Markers
            End Get
        End Property

        Public ReadOnly Property Routes As GMapItemCollection(Of GMapRoute)
            Get
                Return m_Routes
            End Get
        End Property

        Public ReadOnly Property Polygons As GMapItemCollection(Of GMapPolygon)
            Get
                Return m_Polygons
            End Get
        End Property

        Friend Sub Invalidate()
            If Control IsNot Nothing Then Control.Invalidate()
        End Sub
    End Class

    ''' <summary>What markers, routes and polygons share: the overlay they are in, visibility, a name and a tag.</summary>
    Public MustInherit Class GMapItem
        Private m_IsVisible As Boolean = True

        Public Property Overlay As GMapOverlay
        Public Property Tag As Object

        Public Property IsVisible As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
                If Overlay IsNot Nothing Then Overlay.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>A line through a list of points, drawn with Stroke.</summary>
    Public Class GMapRoute
        Inherits GMapItem

        Public Sub New(ByVal points As IEnumerable(Of PointLatLng), ByVal name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub

        Public Property Name As String
        Public ReadOnly Property Points As List(Of PointLatLng)
        Public Property Stroke As Pen = New Pen(Color.FromArgb(144, Color.MidnightBlue), 5)
    End Class

    ''' <summary>A closed area through a list of points, filled with Fill and outlined with Stroke.</summary>
    Public Class GMapPolygon
        Inherits GMapItem

        Public Sub New(ByVal points As IEnumerable(Of PointLatLng), ByVal name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub

        Public Property Name As String
        Public ReadOnly Property Points As List(Of PointLatLng)
        Public Property Stroke As Pen = New Pen(Color.FromArgb(155, Color.MidnightBlue), 5)
        Public Property Fill As Brush = New SolidBrush(Color.FromArgb(20, Color.AliceBlue))
    End Class

End Namespace
