' Stand-in for the ArcMap application objects of ArcObjects (ESRI.ArcGIS.Framework, ESRI.ArcGIS.ArcMapUI,
' ESRI.ArcGIS.Controls, ESRI.ArcGIS.PublisherUI): the application the add-in is handed as its hook, its document with
' one map, the hook helper, and the ArcPublisher extension (which writes the .pmf file it is asked for).
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem

Namespace Framework

    ''' <summary>
    ''' Has no members in this stub, unlike ArcObjects, where a command item carries its caption,
    ''' ID, Execute and the rest.
    ''' </summary>
    Public Interface ICommandItem
    End Interface

    Public Interface IDocument
        ReadOnly Property Title As String
    End Interface

    Public Interface ITemplates
        ReadOnly Property Count As Integer
        ReadOnly Property Item(ByVal index As Integer) As String
    End Interface

    Public Interface IExtension
        ReadOnly Property Name As String
    End Interface

    Public Interface IExtensionManager
        Function FindExtension(ByVal extensionID As Object) As IExtension
    End Interface

    Public Interface IDockableWindowManager
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        ReadOnly Property Templates As ITemplates
        Property CurrentTool As ICommandItem
    End Interface

    Public Class Templates
        Implements ITemplates
        Friend ReadOnly Items As New List(Of String)
        Public ReadOnly Property Count As Integer Implements ITemplates.Count
            Get
                Return Items.Count
            End Get
        End Property
        Public ReadOnly Property Item(ByVal index As Integer) As String Implements ITemplates.Item
            Get
                Return Items(index)
            End Get
        End Property
    End Class

End Namespace

Namespace ArcMapUI

    Public Interface IMxApplication
    End Interface

    Public Interface IDocumentEvents_Event
    End Interface

    Public Interface IContentsView
        Property SelectedItem As Object
        Sub AddToSelectedItems(ByVal item As Object)
        Sub RemoveFromSelectedItems(ByVal item As Object)
    End Interface

    Public Interface IMxDocument
        ReadOnly Property FocusMap As IMap
        ReadOnly Property ActiveView As IActiveView
        ReadOnly Property CurrentContentsView As IContentsView
        ReadOnly Property SelectedLayer As ILayer
        Property RelativePaths As Boolean
    End Interface

    ''' <summary>The table of contents: what is selected in it.</summary>
    Public Class ContentsView
        Implements IContentsView
        Friend ReadOnly Items As New List(Of Object)
        Public Property SelectedItem As Object Implements IContentsView.SelectedItem
            Get
                ' With several items selected this returns only the first one, unlike ArcObjects,
                ' which returns a set of all selected items when more than one is selected.
                Return If(Items.Count = 0, Nothing, Items(0))
            End Get
            Set(ByVal value As Object)
                Items.Clear()
                If value IsNot Nothing Then Items.Add(value)
            End Set
        End Property
        Public Sub AddToSelectedItems(ByVal item As Object) Implements IContentsView.AddToSelectedItems
            If Not Items.Contains(item) Then Items.Add(item)
        End Sub
        Public Sub RemoveFromSelectedItems(ByVal item As Object) Implements IContentsView.RemoveFromSelectedItems
            Items.Remove(item)
        End Sub
    End Class

    ''' <summary>The open map document (one map). Path is the .mxd name, empty while unsaved.</summary>
    Public Class MxDocument
        Implements Framework.IDocument, IMxDocument, IDocumentEvents_Event

        Private ReadOnly m_Map As New Map
        Private ReadOnly m_Contents As New ContentsView
        Public Property Path As String = ""

        Public ReadOnly Property Title As String Implements Framework.IDocument.Title
            Get
                Return If(Path = "", "Untitled", IO.Path.GetFileName(Path))
            End Get
        End Property

        Public ReadOnly Property FocusMap As IMap Implements IMxDocument.FocusMap
            Get
                Return m_Map
            End Get
        End Property

        Public ReadOnly Property ActiveView As IActiveView Implements IMxDocument.ActiveView
            Get
                ' Always the map in this stub, where ArcMap gives the page layout instead while
                ' layout view is shown.
                Return m_Map
            End Get
        End Property

        Public ReadOnly Property CurrentContentsView As IContentsView Implements IMxDocument.CurrentContentsView
            Get
                Return m_Contents
            End Get
        End Property

        Public ReadOnly Property SelectedLayer As ILayer Implements IMxDocument.SelectedLayer
            Get
                Return TryCast(m_Contents.SelectedItem, ILayer)
            End Get
        End Property

        Public Property RelativePaths As Boolean Implements IMxDocument.RelativePaths
    End Class

    ''' <summary>The application: what the host hands the add-in as its hook.</summary>
    Public Class MxApplication
        Implements Framework.IApplication, IMxApplication, Framework.IExtensionManager, Framework.IDockableWindowManager

        Private ReadOnly m_Document As New MxDocument
        ''' <summary>
        ''' The Publisher extension is the only one this host has, so FindExtension gives Nothing
        ''' for any other ID or name, where ArcMap would find every installed extension.
        ''' </summary>
        Private ReadOnly m_Extensions As New List(Of Framework.IExtension) From {New PublisherUI.PublisherExtension(Me)}
        Public Property NormalTemplate As String = ""
        Public Event CurrentToolChanged As EventHandler
        Private m_Tool As Framework.ICommandItem

        Public ReadOnly Property Document As Framework.IDocument Implements Framework.IApplication.Document
            Get
                Return m_Document
            End Get
        End Property

        Public ReadOnly Property MxDocument As MxDocument
            Get
                Return m_Document
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Return m_Document.Title & " - ArcMap"
            End Get
        End Property

        ''' <summary>The normal template, then the document itself once it has a file; as Windows paths, which the
        ''' add-in cuts at backslashes (MONO_IOMAP opens them).</summary>
        Public ReadOnly Property Templates As Framework.ITemplates Implements Framework.IApplication.Templates
            Get
                Dim t As New Framework.Templates
                If NormalTemplate <> "" Then t.Items.Add(NormalTemplate.Replace("/", "\"))
                If m_Document.Path <> "" Then t.Items.Add(m_Document.Path.Replace("/", "\"))
                Return t
            End Get
        End Property

        Public Property CurrentTool As Framework.ICommandItem Implements Framework.IApplication.CurrentTool
            Get
                Return m_Tool
            End Get
            Set(ByVal value As Framework.ICommandItem)
                m_Tool = value
                RaiseEvent CurrentToolChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The extension whose UID (or name) is given; Nothing when the host has none such.</summary>
        Public Function FindExtension(ByVal extensionID As Object) As Framework.IExtension Implements Framework.IExtensionManager.FindExtension
            Dim id = If(TypeOf extensionID Is UID, CStr(DirectCast(extensionID, UID).Value), CStr(extensionID))
            Return m_Extensions.FirstOrDefault(Function(e) String.Equals(DirectCast(e, PublisherUI.PublisherExtension).ID, id, StringComparison.OrdinalIgnoreCase) OrElse e.Name = id)
        End Function
    End Class

End Namespace

Namespace Controls

    Public Interface IHookHelper
        Property Hook As Object
        ReadOnly Property FocusMap As IMap
        ReadOnly Property ActiveView As IActiveView
    End Interface

    ''' <summary>Finds the map and view of whatever hook (the application) it is given.</summary>
    Public Class HookHelperClass
        Implements IHookHelper
        Public Property Hook As Object Implements IHookHelper.Hook

        Private ReadOnly Property Document As ArcMapUI.IMxDocument
            Get
                Dim app = TryCast(Hook, Framework.IApplication)
                If app IsNot Nothing Then Return TryCast(app.Document, ArcMapUI.IMxDocument)
                Return TryCast(Hook, ArcMapUI.IMxDocument)
            End Get
        End Property

        Public ReadOnly Property FocusMap As IMap Implements IHookHelper.FocusMap
            Get
                Return Document?.FocusMap
            End Get
        End Property

        Public ReadOnly Property ActiveView As IActiveView Implements IHookHelper.ActiveView
            Get
                Return Document?.ActiveView
            End Get
        End Property
    End Class

End Namespace

Namespace PublisherUI

    Public Interface IPMF
        ReadOnly Property PMFSettings As IPropertySet
        Sub PMFPublish(ByVal fileName As String)
    End Interface

    ''' <summary>The ArcPublisher extension of the stand-in host: PMFPublish writes the named .pmf, here a plain XML file
    ''' that lists the map's layers (name, data source) and the publish settings.</summary>
    Public Class PublisherExtension
        Implements Framework.IExtension, IPMF
        Friend Const ID As String = "{8AEE0DE1-535C-4788-95C8-1659444D4C02}"
        Private ReadOnly m_App As ArcMapUI.MxApplication
        Private ReadOnly m_Settings As New PropertySet

        Friend Sub New(ByVal app As ArcMapUI.MxApplication)
            m_App = app
        End Sub

        Public ReadOnly Property Name As String Implements Framework.IExtension.Name
            Get
                Return "Publisher"
            End Get
        End Property

        Public ReadOnly Property PMFSettings As IPropertySet Implements IPMF.PMFSettings
            Get
                Return m_Settings
            End Get
        End Property

        Public Sub PMFPublish(ByVal fileName As String) Implements IPMF.PMFPublish
            Dim map = m_App.MxDocument.FocusMap
            Dim layers As New XElement("Layers")
            For i = 0 To map.LayerCount - 1
                Dim l = map.Layer(i)
                Dim fl = TryCast(l, IFeatureLayer)
                Dim source = If(fl Is Nothing, "", DirectCast(fl.FeatureClass, Geodatabase.ShapefileFeatureClass).ShpPath)
                layers.Add(New XElement("Layer", New XAttribute("name", l.Name), New XAttribute("source", source), New XAttribute("visible", l.Visible)))
            Next
            Dim doc As New XDocument(New XElement("PublishedMap", New XAttribute("document", m_App.MxDocument.Title),
                New XAttribute("protected", CStr(If(m_Settings.GetProperty("Password"), "")) <> ""),
                New XAttribute("openOnlyInArcReader", If(m_Settings.GetProperty("OpenOnlyinArcReader"), False)), layers))
            doc.Save(fileName)
        End Sub
    End Class

End Namespace

Namespace GISClient
    Public Interface IIMSServiceDescription
    End Interface
End Namespace

Namespace DataSourcesRaster
    Public Interface IRasterProps
        ReadOnly Property SpatialReference As Geometry.ISpatialReference
    End Interface

    Public Interface IRaster2
        Function ToPixelColumn(ByVal x As Double) As Integer
        Function ToPixelRow(ByVal y As Double) As Integer
        Function GetPixelValue(ByVal band As Integer, ByVal column As Integer, ByVal row As Integer) As Object
    End Interface
End Namespace

Namespace CatalogUI
    Public Interface ISpatialReferenceDialog
        Function DoModalCreate(ByVal allowEditing As Boolean, ByVal allowGeographic As Boolean, ByVal allowProjected As Boolean, ByVal hWnd As Integer) As Geometry.ISpatialReference
    End Interface

    ''' <summary>Asks for a .prj file and gives its coordinate system (Nothing when cancelled).</summary>
    Public Class SpatialReferenceDialog
        Implements ISpatialReferenceDialog
        ''' <summary>
        ''' All four arguments are ignored and a plain file dialog for a .prj file is shown, unlike
        ''' ArcObjects, whose dialog lets the user pick or define a coordinate system and honours
        ''' the editing, geographic and projected switches.
        ''' </summary>
        Public Function DoModalCreate(ByVal allowEditing As Boolean, ByVal allowGeographic As Boolean, ByVal allowProjected As Boolean, ByVal hWnd As Integer) As Geometry.ISpatialReference Implements ISpatialReferenceDialog.DoModalCreate
            Using dlg As New System.Windows.Forms.OpenFileDialog With {.Filter = "Projection files (*.prj)|*.prj", .Title = "Spatial Reference"}
                If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return Nothing
                Return Geometry.SpatialReferences.FromWkt(IO.File.ReadAllText(dlg.FileName))
            End Using
        End Function
    End Class
End Namespace
