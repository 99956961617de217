' Stand-in for the ArcMap host: reading an add-in's manifest (Config.esaddinx), loading its library, creating its
' startup object (the class marked StartupObject) and its buttons and tools.
Imports System.Reflection
Imports System.Xml.Linq
Imports ESRI.ArcGIS.Desktop.AddIns

''' <summary>One command of the manifest: a button or a tool, with the object the add-in's class made.</summary>
Public Class AddInCommand
    Public Property ID As String
    Public Property Caption As String
    Public Property Tip As String
    Public Property Command As Object

    Public ReadOnly Property IsTool As Boolean
        Get
            Return TypeOf Command Is Tool
        End Get
    End Property

    Public ReadOnly Property Enabled As Boolean
        Get
            Return If(IsTool, DirectCast(Command, Tool).Enabled, DirectCast(Command, Button).Enabled)
        End Get
    End Property
End Class

''' <summary>An add-in loaded into the host: its startup object and its toolbar's commands, in manifest order.</summary>
Public Class AddIn
    Private Shared ReadOnly s_NS As XNamespace = "http://schemas.esri.com/Desktop/AddIns"

    Public Property Name As String
    Public Property Folder As String
    Public Property Library As Assembly
    Public Property StartupObject As AddInEntryPoint
    Public Property ToolbarCaption As String = ""
    Public ReadOnly Property Commands As New List(Of AddInCommand)

    ''' <summary>Reads the manifest, loads the library beside it, initializes the startup object with the hook and
    ''' creates the commands its toolbar lists.</summary>
    Public Shared Function Load(ByVal manifestPath As String, ByVal hook As Object) As AddIn
        manifestPath = IO.Path.GetFullPath(manifestPath)
        Dim doc = XDocument.Load(manifestPath)
        Dim root = doc.Root
        Dim addinEl = root.Element(s_NS + "AddIn")
        Dim result As New AddIn With {.Name = CStr(root.Element(s_NS + "Name")), .Folder = IO.Path.GetDirectoryName(manifestPath)}
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf result.Resolve
        result.Library = Assembly.LoadFrom(IO.Path.Combine(result.Folder, CStr(addinEl.Attribute("library"))))
        Dim ns = CStr(addinEl.Attribute("namespace"))

        Dim startupType = result.Library.GetTypes().FirstOrDefault(Function(t) t.GetCustomAttributes(GetType(StartupObjectAttribute), False).Length > 0)
        If startupType IsNot Nothing Then
            result.StartupObject = DirectCast(Activator.CreateInstance(startupType), AddInEntryPoint)
            AddInHost.Initialize(result.StartupObject, hook)
        End If

        Dim arcMap = addinEl.Element(s_NS + "ArcMap")
        Dim defs = arcMap.Element(s_NS + "Commands").Elements().ToDictionary(Function(e) CStr(e.Attribute("id")))
        Dim toolbar = arcMap.Element(s_NS + "Toolbars")?.Element(s_NS + "Toolbar")
        Dim ids As IEnumerable(Of String)
        If toolbar IsNot Nothing Then
            result.ToolbarCaption = CStr(toolbar.Attribute("caption"))
            ids = toolbar.Element(s_NS + "Items").Elements().Select(Function(e) CStr(e.Attribute("refID")))
        Else
            ids = defs.Keys
        End If
        For Each id In ids
            Dim def = defs(id)
            Dim t = result.Library.GetType(ns & "." & CStr(def.Attribute("class")), True)
            result.Commands.Add(New AddInCommand With {.ID = id, .Caption = CStr(def.Attribute("caption")), .Tip = CStr(def.Attribute("tip")), .Command = Activator.CreateInstance(t)})
        Next
        Return result
    End Function

    Public Function FindCommand(ByVal id As String) As AddInCommand
        Return Commands.First(Function(c) c.ID = id)
    End Function

    ''' <summary>What the add-in's library needs is found beside it (whatever version its own config would redirect to).</summary>
    Private Function Resolve(ByVal sender As Object, ByVal e As ResolveEventArgs) As Assembly
        Dim p = IO.Path.Combine(Folder, New AssemblyName(e.Name).Name & ".dll")
        If IO.File.Exists(p) Then Return Assembly.LoadFrom(p)
        Return Nothing
    End Function

    Public Sub Shutdown()
        If StartupObject IsNot Nothing Then AddInHost.Shutdown(StartupObject)
        RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf Resolve
    End Sub
End Class
