Imports System.Runtime.CompilerServices

' What these windows read of two rows of the service's tables that 008 does not hold (twins: NorvoTor.GalveRio.GoPostEntity
' and GoReportEntity in 008_NorvoTor/src/GalveRio/GoEntities.vb); the owner can merge them into 008's classes.
Friend Module GoPostMembers

    ''' <summary>The devices a post is sent to (a comma list); the posts table keeps none.</summary>
    <Extension()>
    Friend Function DeviceList(ByVal argPost As GoPostEntity) As String
        Return ""
    End Function

    ''' <summary>The post's project: its partition key.</summary>
    <Extension()>
    Friend Function GoProjectID(ByVal argPost As GoPostEntity) As String
        Return argPost.PartitionKey
    End Function

End Module

''' <summary>Table goreports as the XG sync writes it: the service's report row plus the report's link, device, form and XML.</summary>
Public Class GoReportEntity
    Inherits NorvoTor.GalveRio.GoReportEntity
    Public Sub New(ByVal argProjectID As String, ByVal argReportID As String)
        MyBase.New(argProjectID, argReportID)
    End Sub
    Public Sub New()
    End Sub
    Public Property LinkID As String
    Public Property DeviceID As String
    Public Property FormID As String
    Public Property ReportXML As String
End Class
