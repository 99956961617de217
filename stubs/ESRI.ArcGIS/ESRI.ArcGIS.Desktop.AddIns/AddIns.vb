' Stand-in for the ArcMap add-in framework (ESRI.ArcGIS.Desktop.AddIns): the base classes an add-in's startup object,
' buttons and tools inherit, and AddInHost, through which the stand-in host (stubs/ArcMap) calls them.

''' <summary>Marks the class the host creates first and hands its application hook to.</summary>
<AttributeUsage(AttributeTargets.Class)>
Public NotInheritable Class StartupObjectAttribute
    Inherits Attribute
End Class

Public MustInherit Class AddInEntryPoint
    Protected Friend Overridable Function Initialize(ByVal hook As Object) As Boolean
        Return True
    End Function

    Protected Friend Overridable Sub Shutdown()
    End Sub
End Class

Public MustInherit Class Button
    Private m_Enabled As Boolean = True

    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal value As Boolean)
            m_Enabled = value
        End Set
    End Property

    Protected Friend Overridable Sub OnClick()
    End Sub

    Protected Friend Overridable Sub OnUpdate()
    End Sub
End Class

Public MustInherit Class Tool
    Private m_Enabled As Boolean = True

    ''' <summary>Mouse position on the map control, in pixels.</summary>
    Public Class MouseEventArgs
        Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal button As System.Windows.Forms.MouseButtons, ByVal shift As System.Windows.Forms.Keys)
            Me.X = x
            Me.Y = y
            Me.Button = button
            Me.Shift = shift
        End Sub
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Y As Integer
        Public ReadOnly Property Button As System.Windows.Forms.MouseButtons
        Public ReadOnly Property Shift As System.Windows.Forms.Keys
    End Class

    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal value As Boolean)
            m_Enabled = value
        End Set
    End Property

    Protected Friend Overridable Sub OnActivate()
    End Sub

    Protected Friend Overridable Function OnDeactivate() As Boolean
        Return True
    End Function

    Protected Friend Overridable Sub OnUpdate()
    End Sub


    Protected Friend Overridable Sub OnMouseUp(ByVal arg As MouseEventArgs)
    End Sub
End Class

''' <summary>What the host calls on an add-in's objects (the framework's own protected members).</summary>
Public NotInheritable Class AddInHost
    Private Sub New()
    End Sub

    Public Shared Function Initialize(ByVal startup As AddInEntryPoint, ByVal hook As Object) As Boolean
        Return startup.Initialize(hook)
    End Function

    Public Shared Sub Shutdown(ByVal startup As AddInEntryPoint)
        startup.Shutdown()
    End Sub

    Public Shared Sub Click(ByVal command As Button)
        command.OnClick()
    End Sub

    Public Shared Sub Update(ByVal command As Object)
        If TypeOf command Is Button Then DirectCast(command, Button).OnUpdate() Else DirectCast(command, Tool).OnUpdate()
    End Sub

    Public Shared Sub Activate(ByVal command As Tool)
        command.OnActivate()
    End Sub

    Public Shared Function Deactivate(ByVal command As Tool) As Boolean
        Return command.OnDeactivate()
    End Function

    Public Shared Sub MouseUp(ByVal command As Tool, ByVal arg As Tool.MouseEventArgs)
        command.OnMouseUp(arg)
    End Sub
End Class
