' Stand-in for System.Management (WMI), whose Mono copy throws NotImplemented. Written from the calls of 011_GalbeVel
' (frmUSB: ManagementEventWatcher with a WqlEventQuery, EventArrived, NewEvent("TargetInstance"), ClassPath.ClassName,
' ObjectQuery "ASSOCIATORS OF", ManagementObjectSearcher.Get) and 006_IxtaVik (SelectQuery "SELECT * FROM
' Win32_LogicalDisk", ManagementBaseObject("DeviceID"/"VolumeSerialNumber")). Called members only. The WMI classes the
' callers ask for are answered from this machine (see Win32Disks): Win32_DiskDrive, Win32_DiskPartition,
' Win32_LogicalDisk and the two ASSOCIATORS OF links between them; any other class gives no objects.

Imports System.Text.RegularExpressions
Imports System.Threading

Namespace System.Management

    Public Class ManagementPath
        Public Sub New(ByVal className As String)
            Me.ClassName = className
        End Sub

        Public Property ClassName As String
    End Class

    ''' <summary>A WMI object: a class name and named property values (Nothing for a property it lacks).</summary>
    Public Class ManagementBaseObject
        Private ReadOnly m_Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal className As String)
            ClassPath = New ManagementPath(className)
        End Sub

        Public ReadOnly Property ClassPath As ManagementPath

        Default Public Property Item(ByVal propertyName As String) As Object
            Get
                ' In System.Management, asking for a property the class does not have throws a
                ' ManagementException (Not found); here a missing name gives Nothing.
                Dim v As Object = Nothing
                m_Properties.TryGetValue(propertyName, v)
                Return v
            End Get
            Set(ByVal value As Object)
                m_Properties(propertyName) = value
            End Set
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(ByVal className As String)
            MyBase.New(className)
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable(Of ManagementObject)

        Private ReadOnly m_Items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            m_Items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject) Implements IEnumerable(Of ManagementObject).GetEnumerator
            Return m_Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Items.GetEnumerator()
        End Function
    End Class

    Public Class ObjectQuery
        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub

        Public Property QueryString As String
    End Class

    Public Class SelectQuery
        Inherits ObjectQuery

        Public Sub New(ByVal query As String)
            MyBase.New(query)
        End Sub
    End Class

    Public Class EventQuery
        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub

        Public Property QueryString As String
    End Class

    Public Class WqlEventQuery
        Inherits EventQuery

        Public Sub New(ByVal query As String)
            MyBase.New(query)
        End Sub
    End Class

    ''' <summary>Runs a WQL "SELECT ... FROM class" or "ASSOCIATORS OF {class.DeviceID="id"} WHERE AssocClass = link" query.</summary>
    Public Class ManagementObjectSearcher
        Private ReadOnly m_Query As ObjectQuery

        Public Sub New(ByVal query As ObjectQuery)
            m_Query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim q As String = m_Query.QueryString
            Dim assoc As Match = Regex.Match(q, "ASSOCIATORS\s+OF\s*\{\s*(\w+)\.DeviceID\s*=\s*[""'](.*?)[""']\s*\}.*AssocClass\s*=\s*(\w+)", RegexOptions.IgnoreCase)
            If assoc.Success Then
                Dim id As String = assoc.Groups(2).Value.Replace("\\", "\")
                Return New ManagementObjectCollection(Win32Disks.Associators(assoc.Groups(1).Value, id, assoc.Groups(3).Value))
            End If
            ' Only the class name is taken from the query, so the property list and any WHERE
            ' condition are ignored and every instance comes back; WMI would apply both. A class
            ' unknown to WMI throws a ManagementException there, while here it yields an empty
            ' collection.
            Dim sel As Match = Regex.Match(q, "SELECT\s+.+?\s+FROM\s+(\w+)", RegexOptions.IgnoreCase)
            If sel.Success Then Return New ManagementObjectCollection(Win32Disks.Instances(sel.Groups(1).Value))
            Throw New ManagementException("Invalid query: " & q)
        End Function
    End Class

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class EventArrivedEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal newEvent As ManagementBaseObject)
            Me.NewEvent = newEvent
        End Sub

        Public ReadOnly Property NewEvent As ManagementBaseObject
    End Class

    Public Delegate Sub EventArrivedEventHandler(ByVal sender As Object, ByVal e As EventArrivedEventArgs)

    ''' <summary>
    ''' Watches "__InstanceCreationEvent/__InstanceDeletionEvent/__InstanceOperationEvent WITHIN n WHERE TargetInstance
    ''' ISA 'class'": every n seconds it lists the class's instances and raises EventArrived (on a pool thread, as WMI
    ''' does) for each one that appeared (__InstanceCreationEvent) or went away (__InstanceDeletionEvent).
    ''' </summary>
    Public Class ManagementEventWatcher
        Implements IDisposable

        Private m_Timer As Timer
        Private m_Known As Dictionary(Of String, ManagementObject)
        Private m_ClassName As String
        Private m_EventKind As String

        Public Event EventArrived As EventArrivedEventHandler

        Public Property Query As EventQuery

        Public Sub Start()
            Dim q As String = Query.QueryString
            Dim m As Match = Regex.Match(q, "FROM\s+(\w+)(?:\s+WITHIN\s+([\d.]+))?.*ISA\s+['""](\w+)['""]", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ManagementException("Invalid query: " & q)
            m_EventKind = m.Groups(1).Value
            Dim seconds As Double = If(m.Groups(2).Success, Double.Parse(m.Groups(2).Value, Globalization.CultureInfo.InvariantCulture), 1)
            m_ClassName = m.Groups(3).Value
            m_Known = Snapshot()
            [Stop]()
            m_Timer = New Timer(AddressOf Poll, Nothing, CInt(seconds * 1000), CInt(seconds * 1000))
        End Sub

        Public Sub [Stop]()
            If m_Timer IsNot Nothing Then
                m_Timer.Dispose()
                m_Timer = Nothing
            End If
        End Sub

        Private Function Snapshot() As Dictionary(Of String, ManagementObject)
            Dim d As New Dictionary(Of String, ManagementObject)
            For Each o As ManagementObject In Win32Disks.Instances(m_ClassName)
                d(CStr(o("DeviceID"))) = o
            Next
            Return d
        End Function

        Private Sub Poll(ByVal state As Object)
            Dim now As Dictionary(Of String, ManagementObject) = Snapshot()
            ' In WMI, __InstanceOperationEvent also delivers __InstanceModificationEvent when an
            ' instance's properties change; this stub raises only creations and deletions, found
            ' by comparing DeviceID keys between two polls.
            Dim wantCreate As Boolean = m_EventKind.Equals("__InstanceOperationEvent", StringComparison.OrdinalIgnoreCase) OrElse m_EventKind.Equals("__InstanceCreationEvent", StringComparison.OrdinalIgnoreCase)
            Dim wantDelete As Boolean = m_EventKind.Equals("__InstanceOperationEvent", StringComparison.OrdinalIgnoreCase) OrElse m_EventKind.Equals("__InstanceDeletionEvent", StringComparison.OrdinalIgnoreCase)
            Dim before As Dictionary(Of String, ManagementObject) = m_Known
            m_Known = now
            If wantCreate Then
                For Each k As String In now.Keys.Except(before.Keys)
                    Raise("__InstanceCreationEvent", now(k))
                Next
            End If
            If wantDelete Then
                For Each k As String In before.Keys.Except(now.Keys)
                    Raise("__InstanceDeletionEvent", before(k))
                Next
            End If
        End Sub

        Private Sub Raise(ByVal eventClass As String, ByVal target As ManagementObject)
            Dim ev As New ManagementBaseObject(eventClass)
            ev("TargetInstance") = target
            RaiseEvent EventArrived(Me, New EventArrivedEventArgs(ev))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub
    End Class

End Namespace
