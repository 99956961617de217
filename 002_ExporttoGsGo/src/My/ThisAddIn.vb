' Exposes fixed add-in metadata and control identifiers as constant strings. It also gives the
' rest of the add-in typed access to the running ArcMap application. Application resolves the host
' lazily through AddInStartupObject.GetHook and caches it. Document, ThisApplication,
' DockableWindowManager and Events are each derived from that property with TryCast, so they yield
' Nothing while no matching host hook is registered.
Namespace My
Friend Module ThisAddIn
    Friend ReadOnly Property Name() As String
        Get
            Return "ExporttoGsGo"
        End Get
    End Property

    Friend ReadOnly Property AddInID() As String
        Get
            Return "{3b33939b-acc7-4324-83ad-a94b7947895e}"
        End Get
    End Property

    Friend ReadOnly Property Company() As String
        Get
            Return "IxtaVik Co"
        End Get
    End Property

    Friend ReadOnly Property Version() As String
        Get
            Return "1.0"
        End Get
    End Property

    Friend ReadOnly Property Description() As String
        Get
            Return "Export Feature Classes to GsGo Layers"
        End Get
    End Property

    Friend ReadOnly Property Author() As String
        Get
            Return "jdoe"
        End Get
    End Property

    ''' <summary>
    ''' The brackets are required because Date is a Visual Basic keyword.
    ''' </summary>
    Friend ReadOnly Property [Date]() As String
        Get
            Return "3/15/2015"
        End Get
    End Property

    ''' <summary>
    ''' Every ID here has the same form: a shared prefix, then an underscore, then the property's
    ''' own name.
    ''' </summary>
    Friend Class IDs
        Friend Shared ReadOnly Property butExport() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butExport"
            End Get
        End Property
        Friend Shared ReadOnly Property butGeoSearchBuilder() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butGeoSearchBuilder"
            End Get
        End Property
        Friend Shared ReadOnly Property SignIn() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_SignIn"
            End Get
        End Property
        Friend Shared ReadOnly Property butXGPublisher() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butXGPublisher"
            End Get
        End Property
        Friend Shared ReadOnly Property butWebMap() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butWebMap"
            End Get
        End Property
        Friend Shared ReadOnly Property butGetXY() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butGetXY"
            End Get
        End Property
        Friend Shared ReadOnly Property butGetMedia() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butGetMedia"
            End Get
        End Property
        Friend Shared ReadOnly Property butGsGoSearch() As String
            Get
                Return "IxtaVik_Co_ExporttoGsGo_butGsGoSearch"
            End Get
        End Property
    End Class
End Module

Friend Module ArcMap

    ''' <summary>
    ''' Cached host application. It stays Nothing until GetHook finds an IMxApplication hook, and
    ''' after that it is reused without another lookup.
    ''' </summary>
    Private s_app As ESRI.ArcGIS.Framework.IApplication
    Private s_docEvent As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event

    Public ReadOnly Property Application() As ESRI.ArcGIS.Framework.IApplication
        Get
            If s_app Is Nothing Then
                ' The hook is found by the ArcMap-specific IMxApplication interface but stored as
                ' the general IApplication. TryCast yields Nothing instead of throwing. If nothing
                ' is found, s_app stays Nothing, so the next read of this property tries the
                ' lookup again.
                s_app = TryCast(Internal.AddInStartupObject.GetHook(Of ESRI.ArcGIS.ArcMapUI.IMxApplication)(), ESRI.ArcGIS.Framework.IApplication)
            End If
            Return s_app
        End Get
    End Property

    Public ReadOnly Property Document() As ESRI.ArcGIS.ArcMapUI.IMxDocument
        Get
            If Application IsNot Nothing Then
                ' Application.Document is read again on every access, so this property reflects
                ' whichever document the application holds at that moment.
                Return TryCast(Application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ThisApplication() As ESRI.ArcGIS.ArcMapUI.IMxApplication
        Get
            Return TryCast(Application, ESRI.ArcGIS.ArcMapUI.IMxApplication)
        End Get
    End Property

    ''' <summary>
    ''' No separate lookup is made here; the application object itself is cast to the
    ''' dockable-window manager interface.
    ''' </summary>
    Public ReadOnly Property DockableWindowManager() As ESRI.ArcGIS.Framework.IDockableWindowManager
        Get
            Return TryCast(Application, ESRI.ArcGIS.Framework.IDockableWindowManager)
        End Get
    End Property

    Public ReadOnly Property Events() As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event
        Get
            ' The field is overwritten on every read, so it holds the event source of the document
            ' that was current at the most recent call. Earlier returned references keep pointing
            ' at their own document.
            s_docEvent = TryCast(Document, ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event)
            Return s_docEvent
        End Get
    End Property

End Module

End Namespace
