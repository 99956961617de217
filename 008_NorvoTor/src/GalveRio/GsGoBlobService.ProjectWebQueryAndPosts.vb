' Reads and writes Azure Table Storage entities in the "goprojectweb" and "goposts" tables through
' the StorageClient data service API, using the class's shared cloudaccount. Each method builds
' its own table client and TableServiceContext, so no tracked entities carry over between calls.
' Keys are lowercased before lookups and inserts, except in delete and update, which use the
' passed entity's keys as given. Every failure is caught, kept in m_LastErrorEx, and reported as
' Nothing or False, so callers must check the return value and read m_LastErrorEx for the cause.
Imports System.Security
Imports System.Xml.XPath
Imports System.Xml.Serialization

Imports Microsoft.WindowsAzure.StorageClient
Imports Newtonsoft.Json

Namespace GalveRio
Partial Friend Class GsGoBlobService


    ''' <summary>
    ''' Looks up a single web map entry whose PartitionKey and RowKey are both the lowercased
    ''' argWebMap, so "MyMap" finds the row keyed "mymap"/"mymap".
    ''' </summary>
    Friend Function QueryGoProjectWeb(ByVal argWebMap As String) As GoProjectWeb

        Try
            Dim tableClient As New CloudTableClient(cloudaccount.TableEndpoint.ToString, cloudaccount.Credentials)
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()

            Dim results = From g In context.CreateQuery(Of GoProjectWeb)("goprojectweb") _
                          Where g.PartitionKey = argWebMap.ToLower _
                          AndAlso g.RowKey = argWebMap.ToLower _
                          Select g
        

            ' Nothing comes back when no row matches or when the query throws; both cases end here
            ' or in the Catch.
            Return results.FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function

    Friend Function DalneRex_AddPointCloud(ByVal argAccount As String, ByVal argGUID As String, ByVal argCount As String, ByVal argName As String) As Boolean

    End Function

    ''' <summary>
    ''' Inserts a post keyed by project (partition) and message (row), both lowercased, so
    ''' mixed-case IDs map to the same row as later queries.
    ''' </summary>
    Friend Function AddGoPost(ByVal argProjectID As String, ByVal argMessageID As String) As Boolean
        'DO NOT SPACE UNITS INTO 0000000001 ranges and assume compliant with google 500 sorting ... that was done for gomessages 

        Try

            Dim tableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()
            Dim post As New GoPostEntity(argProjectID.ToLower, argMessageID.ToLower)
            ' The post time is stored in UTC; other fields of the new entity are left at their
            ' defaults.
            post.MessageDate = DateTime.Now.ToUniversalTime
            context.AddObject("goposts", post)
            ' A second insert with the same project and message IDs makes the save fail, which
            ' returns False.
            context.SaveChangesWithRetries()

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns every post in one project's partition, or Nothing on error rather than an empty
    ''' list.
    ''' </summary>
    Friend Function QueryGoPosts(ByVal argProjectID As String) As List(Of GoPostEntity)
        Try
            Dim tableClient As New CloudTableClient(cloudaccount.TableEndpoint.ToString, cloudaccount.Credentials)
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()
            Dim results = From g In context.CreateQuery(Of GoPostEntity)("goposts") _
                          Where g.PartitionKey = argProjectID.ToLower _
                          Select g

            Dim mylist As New List(Of GoPostEntity)
            ' AsTableServiceQuery makes the enumeration follow continuation tokens, so results
            ' past the first page of the service are also collected.
            For Each e As GoPostEntity In results.AsTableServiceQuery()
                mylist.Add(e)
            Next
            Return mylist
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' The keys are not lowercased here, so they must already match the stored lowercase form, as
    ''' entities returned by QueryGoPosts or QueryGoPost do.
    ''' </summary>
    Friend Function DeleteGoPost(ByVal argGoPost As GoPostEntity) As Boolean
        'EXPECTS AN ENTITY WITH ONLY PART/ROWKEY

        Try
            Dim tableClient As New CloudTableClient(cloudaccount.TableEndpoint.ToString, cloudaccount.Credentials)
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()
            Dim results = From g In context.CreateQuery(Of GoPostEntity)("goposts") _
                          Where g.PartitionKey = argGoPost.PartitionKey _
                          AndAlso g.RowKey = argGoPost.RowKey _
                          Select g
            Dim postToDelete As GoPostEntity
            ' The entity is fetched through this same context first because DeleteObject only
            ' accepts an entity the context is tracking.
            postToDelete = results.FirstOrDefault
            context.DeleteObject(postToDelete)
            context.SaveChangesWithRetries()


            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Point lookup of one post by lowercased project and message IDs; Nothing covers both a
    ''' missing row and an error.
    ''' </summary>
    Friend Function QueryGoPost(ByVal ProjectID As String, ByVal MessageID As String) As GoPostEntity

        Try
            Dim tableClient As New CloudTableClient(cloudaccount.TableEndpoint.ToString, cloudaccount.Credentials)
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()

            Dim results = From g In context.CreateQuery(Of GoPostEntity)("goposts") _
                          Where g.PartitionKey = ProjectID.ToLower _
                          AndAlso g.RowKey = MessageID.ToLower _
                          Select g

            Return results.FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Copies the passed post's fields onto the stored row with the same keys, which must already
    ''' be in their stored form.
    ''' </summary>
    Friend Function UpdateGoPost(ByVal argGoPost As GoPostEntity) As Boolean

        Try
            Dim tableClient As New CloudTableClient(cloudaccount.TableEndpoint.ToString, cloudaccount.Credentials)
            Dim context As TableServiceContext = tableClient.GetDataServiceContext()
            Dim results = From g In context.CreateQuery(Of GoPostEntity)("goposts") _
                          Where g.PartitionKey = argGoPost.PartitionKey _
                          AndAlso g.RowKey = argGoPost.RowKey _
                          Select g
            Dim postToUpdate As GoPostEntity
            ' Re-querying attaches the stored entity to this context so UpdateObject can track it;
            ' if no row is found the following assignments throw and the method returns False.
            postToUpdate = results.FirstOrDefault
            With postToUpdate
                .Latitude = argGoPost.Latitude
                .Longitude = argGoPost.Longitude
                .MsgType = argGoPost.MsgType
                .Message = argGoPost.Message
                .SenderID = argGoPost.SenderID
                .SenderName = argGoPost.SenderName
                .GoUID = argGoPost.GoUID
                .Address = argGoPost.Address
                .AddressSource = argGoPost.AddressSource
                .State = argGoPost.State
                .City = argGoPost.City
                .MessageDate = argGoPost.MessageDate
                .Subject = argGoPost.Subject
                .Country = argGoPost.Country
                .County = argGoPost.County
                ' Location receives the passed Address value, not argGoPost.Location.
                .Location = argGoPost.Address
                .ZipCode = argGoPost.ZipCode
            End With

            context.UpdateObject(postToUpdate)
            ' The whole tracked entity is sent, so any field not copied above keeps its stored
            ' value.
            context.SaveChangesWithRetries()

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function
End Class
End Namespace
