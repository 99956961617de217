' Reads and writes Azure Table storage records for the goinbox, golines and goprojectweb tables.
' Each method builds its own table client and data service context from the shared cloudaccount,
' so no tracked entities carry over between calls. Each method turns any exception into a False
' return and keeps the exception in m_LastErrorEx for the caller to inspect. UpdateGoProjectWeb
' calls AddGoProjectWeb, QueryGoProjectWeb, itself and DeleteGoProjectWeb to move a record to a
' new partition key.
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure
Imports System.Data.Services.Client

Namespace GalveRio
Partial Friend Class GsGoBlobService

    'GoMessages
    Friend Function UpdateGoMessage(argGoMessage As GoMessageEntity) As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' The record is reloaded in this context because UpdateObject only works on entities
            ' the context is tracking. Only the six payload fields are copied, so the stored keys
            ' stay as found. If no record matches, result is Nothing, the first assignment throws,
            ' and the catch returns False.
            Dim result As GoMessageEntity = (From t In newdbtablecontext.CreateQuery(Of GoMessageEntity)("goinbox") Where t.PartitionKey = argGoMessage.PartitionKey _
                    AndAlso t.RowKey = argGoMessage.RowKey Select t).FirstOrDefault()
            With result
                .Latitude = argGoMessage.Latitude
                .Longitude = argGoMessage.Longitude
                .MsgType = argGoMessage.MsgType
                .Message = argGoMessage.Message
                .DeviceID = argGoMessage.DeviceID
                .GoProjectID = argGoMessage.GoProjectID
            End With
            newdbtablecontext.UpdateObject(result)
            newdbtablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function HasGoMessages(argWebID As String) As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' The partition key is lower-cased before the lookup, so mixed-case web IDs find the
            ' same partition. First throws when the partition is empty, so an empty inbox returns
            ' False through the catch and also overwrites m_LastErrorEx.
            Dim result As GoMessageEntity = (From t In newdbtablecontext.CreateQuery(Of GoMessageEntity)("goinbox") Where t.PartitionKey = argWebID.ToLower() Select t).First()
            If result IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    'GoLines
    Friend Function AddGoLine(argProjectID As String, argMessageID As String) As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' Both keys are lower-cased, giving one row per project and message pair regardless of
            ' input casing. Adding the same pair twice makes the save fail, so the second call
            ' returns False.
            Dim golines As New GoLineEntity(argProjectID.ToLower(), argMessageID.ToLower())
            ' The timestamp is taken in UTC and stored as text rather than as a Date property.
            golines.MessageDate = CStr(Date.Now.ToUniversalTime())
            newdbtablecontext.AddObject("golines", golines)
            newdbtablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    'Protocol
    Friend Function AddGoProjectWeb(argWebMap As String) As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' The keys come from the GoProjectWeb constructor applied to argWebMap. A save that
            ' clashes with an existing key is caught and returns False.
            Dim newProjectWeb As New GoProjectWeb(argWebMap)
            newdbtablecontext.AddObject("goprojectweb", newProjectWeb)
            newdbtablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With matching keys, or no partition key given, this saves the copied fields in place. Otherwise it moves the record to
    ''' argPartionKey, lower-cased, by adding, filling and saving a new record and then deleting the
    ''' old one.
    ''' </summary>
    Friend Function UpdateGoProjectWeb(argWebMap As GoProjectWeb, Optional argPartionKey As String = "", Optional argRowKey As String = "") As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' As in UpdateGoMessage, the stored record is reloaded by its current keys so this
            ' context tracks it before the fields are changed.
            Dim result As GoProjectWeb = (From t In newdbtablecontext.CreateQuery(Of GoProjectWeb)("goprojectweb") Where t.PartitionKey = argWebMap.PartitionKey _
                    AndAlso t.RowKey = argWebMap.RowKey Select t).FirstOrDefault()
            With result
                .Passphrase = argWebMap.Passphrase
                .ProjectID = argWebMap.ProjectID
                .Servers = argWebMap.Servers
                .ViewLimit = argWebMap.ViewLimit
                ' Enforces a minimum view limit of 100. A value of 40 is saved as 100, while 250
                ' is saved unchanged.
                If .ViewLimit < 100 Then .ViewLimit = 100
                .Reports = argWebMap.Reports
                .GeoSnaps = argWebMap.GeoSnaps
                .MapProvider = argWebMap.MapProvider
                .Attribution = argWebMap.Attribution
                .ContainerID = argWebMap.ContainerID
                .Media = argWebMap.Media
                .ViewCount = argWebMap.ViewCount
                .Default1 = argWebMap.Default1
                .Default2 = argWebMap.Default2
                .WebID = argWebMap.WebID
            End With
            ' The move path only runs when a non-empty partition key differs from the record's
            ' current one. Otherwise the fields copied above are saved in place.
            If argPartionKey <> "" AndAlso Not argPartionKey = argWebMap.PartitionKey Then
                'delete item
                Dim goWeb As GoProjectWeb = Nothing
                ' The new record is added before the old one is deleted. A failure anywhere before
                ' the delete leaves the original record in the table.
                AddGoProjectWeb(argPartionKey.ToLower)
                goWeb = QueryGoProjectWeb(argPartionKey)
                With goWeb
                    .Passphrase = argWebMap.Passphrase
                    .ProjectID = argWebMap.ProjectID
                    .Servers = argWebMap.Servers
                    ' ViewLimit is copied without the 100 floor here. The nested update below
                    ' reloads the new record and applies the floor, so 40 still ends up saved as
                    ' 100.
                    .ViewLimit = argWebMap.ViewLimit
                    .Reports = argWebMap.Reports
                    .GeoSnaps = argWebMap.GeoSnaps
                    .MapProvider = argWebMap.MapProvider
                    .Attribution = argWebMap.Attribution
                    .ContainerID = argWebMap.ContainerID
                    .Media = argWebMap.Media
                    .ViewCount = argWebMap.ViewCount
                    .Default1 = argWebMap.Default1
                    .Default2 = argWebMap.Default2
                    .WebID = argWebMap.WebID
                End With
                ' The new record's own keys are passed, so the nested call's partition-key test is
                ' false and it takes the in-place branch. The recursion therefore stops after one
                ' level.
                If Not UpdateGoProjectWeb(goWeb, goWeb.PartitionKey, goWeb.RowKey) Then Return False
                DeleteGoProjectWeb(result)
            Else
                newdbtablecontext.UpdateObject(result)
                newdbtablecontext.SaveChangesWithRetries()
            End If
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function DeleteGoProjectWeb(argWebMap As GoProjectWeb) As Boolean
        Try
            Dim newdbtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim newdbtablecontext As TableServiceContext = newdbtableclient.GetDataServiceContext()
            ' The delete also needs a tracked entity, so the record is looked up again in this
            ' fresh context. When nothing matches, DeleteObject receives Nothing, throws, and the
            ' method returns False.
            Dim result As GoProjectWeb = (From t In newdbtablecontext.CreateQuery(Of GoProjectWeb)("goprojectweb") Where t.PartitionKey = argWebMap.PartitionKey _
                    AndAlso t.RowKey = argWebMap.RowKey Select t).FirstOrDefault()
            newdbtablecontext.DeleteObject(result)
            newdbtablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

End Class
End Namespace
