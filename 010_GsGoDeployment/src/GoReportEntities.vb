Imports Microsoft.WindowsAzure.StorageClient

''' <summary>
''' The header of an inspection report: which project, report, device, linked feature and form it belongs to,
''' and where it was made. PartitionKey is the project ID (ProjectID) and RowKey the report ID (ReportID).
''' </summary>
Public Class GoReportHeaderEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argProjectID As String, ByVal argReportID As String)
        PartitionKey = argProjectID
        RowKey = argReportID
    End Sub
    Public Sub New()
    End Sub
    Public Property ProjectID As String
        Get
            Return PartitionKey
        End Get
        Set(value As String)
            PartitionKey = value
        End Set
    End Property
    Public Property ReportID As String
        Get
            Return RowKey
        End Get
        Set(value As String)
            RowKey = value
        End Set
    End Property
    Public Property DeviceID As String
    Public Property LinkID As String
    Public Property LinkInfo As String
    Public Property GPSInfo As String
    Public Property FormID As String
    Public Property Latitude As String
    Public Property Longitude As String
    Public Property LastUpdated As String
End Class

''' <summary>
''' Table gopforms: a report form of a project (partition = project ID, row = form ID). FormDefinition is the XML
''' of a DataSet whose first table has the columns key, label, type and options, one row per field.
''' </summary>
Public Class GoPFormEntity
    Inherits TableServiceEntity
    Public Sub New(ByVal argProjectID As String, ByVal argFormID As String)
        PartitionKey = argProjectID
        RowKey = argFormID
        FormID = argFormID
    End Sub
    Public Sub New()
    End Sub
    Public Property FormID As String
    Public Property FormName As String
    Public Property FormDefinition As String
End Class

''' <summary>A form listed from a project's forms folder.</summary>
Public Class objForm
    Public Property GoForm As GoPFormEntity
End Class

''' <summary>One choice of a list field: the text shown and the value stored.</summary>
Public Class cValue
    Public Property Display As String
    Public Property Value As String
End Class
