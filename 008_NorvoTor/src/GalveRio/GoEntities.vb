Imports Microsoft.WindowsAzure.StorageClient

' Table rows of the account's storage tables (one class per table, written from the queries of GsGoBlobService
' and its callers). PartitionKey and RowKey are the keys each query matches; every other public property is a column.
Namespace GalveRio

''' <summary>Table goprojects: partition = the account's GoUID, row = project ID.</summary>
Public Class GoProjectEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argGoUID As String, ByVal argProjectID As String)
        PartitionKey = argGoUID
        RowKey = argProjectID
    End Sub
    Public Sub New()
    End Sub
    Public Property GoProjectID As String
    Public Property Description As String
    Public Property WebID As String
    Public Property IxtaVikType As String
    Public Property ProjectType As String
    Public Property MaxZoomLevel As Integer
    Public Property StartupLatLng As String
    Public Property StartupLevel As Integer
    Friend Function GoUID() As String
        GoUID = PartitionKey
    End Function
End Class

''' <summary>Table godevicelist: partition = WebID, row = device ID.</summary>
Public Class GoDeviceEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argWebID As String, ByVal argDeviceID As String)
        PartitionKey = argWebID
        RowKey = argDeviceID
    End Sub
    Public Sub New()
    End Sub
End Class

''' <summary>Table godevicelog: partition = project ID, row = log ID.</summary>
Public Class GoDeviceLog
    Inherits TableServiceEntity
    Public Sub New(ByVal argProjectID As String, ByVal argLogID As String)
        PartitionKey = argProjectID
        RowKey = argLogID
    End Sub
    Public Sub New()
    End Sub
    Public Property ActivateDate As Date
    Public Property DeactivateDate As Date
    Public Property IsActive As Integer
End Class

''' <summary>Table gousagelog: partition = WebID, row = log ID.</summary>
Public Class GoUsageLog
    Inherits TableServiceEntity
    Public Sub New(ByVal argWebID As String, ByVal argLogID As String)
        PartitionKey = argWebID
        RowKey = argLogID
    End Sub
    Public Sub New()
    End Sub
End Class

''' <summary>Table goinbox: partition = WebID, row = message ID.</summary>
Public Class GoMessageEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argWebID As String, ByVal argMessageID As String)
        PartitionKey = argWebID
        RowKey = argMessageID
    End Sub
    Public Sub New()
    End Sub
    Public Property Latitude As Double
    Public Property Longitude As Double
    Public Property MsgType As String
    Public Property Message As String
    Public Property MessageDate As Date
    Public Property DeviceID As String
    Public Property GoProjectID As String
End Class

''' <summary>Table goprojectweb: one row per web map (partition and row = the web map name).</summary>
Public Class GoProjectWeb
    Inherits TableServiceEntity
    Public Sub New(ByVal argWebMap As String)
        PartitionKey = argWebMap
        RowKey = argWebMap
    End Sub
    Public Sub New()
    End Sub
    Public Property Passphrase As String
    Public Property ProjectID As String
    Public Property Servers As String
    Public Property ViewLimit As Integer
    Public Property Reports As String
    Public Property GeoSnaps As String
    Public Property MapProvider As String
    Public Property Attribution As String
    Public Property ContainerID As String
    Public Property Media As String
    Public Property ViewCount As Integer
    Public Property Default1 As String
    Public Property Default2 As String
    Public Property WebID As String
End Class

''' <summary>Table goposts: partition = project ID, row = message ID.</summary>
Public Class GoPostEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argProjectID As String, ByVal argMessageID As String)
        PartitionKey = argProjectID
        RowKey = argMessageID
    End Sub
    Public Sub New()
    End Sub
    Public Property Address As String
    Public Property AddressSource As String
    Public Property City As String
    Public Property Country As String
    Public Property County As String
    Public Property GoUID As String
    Public Property Latitude As Double
    Public Property Location As String
    Public Property Longitude As Double
    Public Property Message As String
    Public Property MessageDate As Date
    Public Property MsgType As String
    Public Property SenderID As String
    Public Property SenderName As String
    Public Property State As String
    Public Property Subject As String
    Public Property ZipCode As String
    ''' <summary>The devices the post is sent to (a comma list).</summary>
    Public Property DeviceList As String = ""
    Friend Function MessageID() As String
        MessageID = RowKey
    End Function
    Friend Function GoProjectID() As String
        GoProjectID = PartitionKey
    End Function
End Class

''' <summary>Table golines: a post that also carries a line geometry.</summary>
Public Class GoLineEntity
    Inherits GoPostEntity
    Public Sub New(ByVal argProjectID As String, ByVal argMessageID As String)
        MyBase.New(argProjectID, argMessageID)
    End Sub
    Public Sub New()
    End Sub
    Public Property Geometry As String
End Class

''' <summary>Table gomaps: partition = map ID, row = map name.</summary>
Public Class GoMaps
    Inherits TableServiceEntity
    Public Sub New(ByVal argID As String, ByVal argName As String)
        PartitionKey = argID
        RowKey = argName
    End Sub
    Public Sub New()
    End Sub
End Class

''' <summary>Table goreports: partition = project ID, row = report ID.</summary>
Public Class GoReportEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argProjectID As String, ByVal argReportID As String)
        PartitionKey = argProjectID
        RowKey = argReportID
    End Sub
    Public Sub New()
    End Sub
    Public Property LinkID As String
    Public Property DeviceID As String
    Public Property FormID As String
    Public Property ReportXML As String
End Class

''' <summary>Table go3dshares: partition = 3D folder name, row = GoUID of the account that holds the share.</summary>
Public Class Go3DShare
    Inherits TableServiceEntity
    Public Sub New(ByVal argFolder As String, ByVal argGoUID As String)
        PartitionKey = argFolder
        RowKey = argGoUID
    End Sub
    Public Sub New()
    End Sub
    Public Property Owner As String
    Public Property OwnerName As String
    Public Property FolderName As String
    Public Property ShareKey As String
    Public Property TransferCode As String
    Public Property DateExpires As Date
    Public Property ActivateDate As Date
End Class

End Namespace
