' Reads, updates and deletes rows in three Azure table storage tables ("goposts", "golines",
' "gomaps") through the StorageClient table API, reaching storage only through the shared
' cloudaccount field. Each method builds its own CloudTableClient and TableServiceContext, so no
' context or tracked entity carries over between calls. The lookup methods lower-case the keys
' they are given before querying, while delete and update match the passed entity's keys exactly
' as given. Exceptions are caught, stored in m_LastErrorEx, and turned into False or Nothing, so
' callers read that field to tell an error from a plain negative answer.
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Namespace GalveRio
Partial Friend Class GsGoBlobService


    ''' <summary>
    ''' When the lower-cased device ID matches no row, First() throws; the Catch turns that into
    ''' False and also records the exception in m_LastErrorEx.
    ''' </summary>
    Friend Function HasGoPosts(ByVal argDeviceID As String) As Boolean
        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()

            Dim theResult As GoPostEntity
            theResult = (From t In cloudSvcCtx.CreateQuery(Of GoPostEntity)("goposts") _
                 Where t.PartitionKey = argDeviceID.ToLower() _
                 Select t).First()

            If theResult IsNot Nothing Then
                Return True
            End If

            Return False
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function
    Friend Function QueryGoLines(ByVal argProjectID As String) As List(Of GoLineEntity)
        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()

            Dim theResult As IQueryable(Of GoLineEntity)
            theResult = From t In cloudSvcCtx.CreateQuery(Of GoLineEntity)("golines") _
                 Where t.PartitionKey = argProjectID.ToLower()
                 Select t


            Dim ListResults As New List(Of GoLineEntity)
            ' AsTableServiceQuery follows continuation tokens, so rows beyond a single response
            ' page are still collected into the list.
            For Each pItem As GoLineEntity In theResult.AsTableServiceQuery()
                ListResults.Add(pItem)
            Next

            Return ListResults
        Catch ex As Exception
            m_LastErrorEx = ex
            ' Nothing signals a failure, while a partition with no rows gives an empty list.
            Return Nothing
        End Try
    End Function
    Friend Function DeleteGoLine(ByVal argGoLine As GoLineEntity) As Boolean
        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()
            Dim theResult As GoLineEntity
            ' The row is loaded through this context so that DeleteObject works on an entity this
            ' context tracks; argGoLine itself is not attached to the new context.
            theResult = (From t In cloudSvcCtx.CreateQuery(Of GoLineEntity)("golines") _
                 Where t.PartitionKey = argGoLine.PartitionKey AndAlso t.RowKey = argGoLine.RowKey
                 Select t).FirstOrDefault()

            ' If no row matched, theResult is Nothing, DeleteObject throws, and the method returns
            ' False.
            cloudSvcCtx.DeleteObject(theResult)
            ' SaveChangesWithRetries sends the pending delete using the client's retry policy.
            cloudSvcCtx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function
    Friend Function QueryGoLine(ProjectID As String, ByVal MessageID As String) As GoLineEntity
        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()
            Dim theResult As GoLineEntity
            ' Both keys are lower-cased here, so a row stored under mixed-case keys is not found
            ' and the result is Nothing.
            theResult = (From t In cloudSvcCtx.CreateQuery(Of GoLineEntity)("golines") _
                 Where t.PartitionKey = ProjectID.ToLower() AndAlso t.RowKey = MessageID.ToLower()
                 Select t).FirstOrDefault()
            Return theResult

        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function
    Friend Function UpdateGoLines(argGoLine As GoLineEntity) As Boolean
        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()
            Dim theResult As GoLineEntity
            ' The keys are used unchanged, so they must match the stored case exactly.
            theResult = (From t In cloudSvcCtx.CreateQuery(Of GoLineEntity)("golines") _
                     Where t.PartitionKey = argGoLine.PartitionKey AndAlso t.RowKey = argGoLine.RowKey
                     Select t).FirstOrDefault()

            ' With no matching row, theResult is Nothing and the first assignment throws, which
            ' makes the method return False.
            With theResult
                .Latitude = argGoLine.Latitude
                .Longitude = argGoLine.Longitude
                .MsgType = argGoLine.MsgType
                .Message = argGoLine.Message
                .SenderID = argGoLine.SenderID
                .SenderName = argGoLine.SenderName
                .GoUID = argGoLine.GoUID
                .Address = argGoLine.Address
                .AddressSource = argGoLine.AddressSource
                .State = argGoLine.State
                .City = argGoLine.City
                .MessageDate = argGoLine.MessageDate
                .Subject = argGoLine.Subject
                .Country = argGoLine.Country
                .County = argGoLine.County
                .Location = argGoLine.Address
                .ZipCode = argGoLine.ZipCode
                .Geometry = argGoLine.Geometry
            End With

            ' UpdateObject marks the tracked row as modified; properties not copied above keep
            ' their stored values when SaveChangesWithRetries sends the update.
            cloudSvcCtx.UpdateObject(theResult)
            cloudSvcCtx.SaveChangesWithRetries()

            Return True

        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns every "gomaps" row in the lower-cased partition, following the same paging and error
    ''' pattern as QueryGoLines.
    ''' </summary>
    Friend Function QueryGoMaps(ByVal argID As String) As List(Of GoMaps)

        Try
            Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim cloudSvcCtx As TableServiceContext = cloudClient.GetDataServiceContext()
            Dim theResult As IQueryable(Of GoMaps)

            theResult = From t In cloudSvcCtx.CreateQuery(Of GoMaps)("gomaps") _
                  Where t.PartitionKey = argID.ToLower()
                 Select t

            Dim ListResults As New List(Of GoMaps)
            For Each pMapsItm As GoMaps In theResult.AsTableServiceQuery()
                ListResults.Add(pMapsItm)
            Next
            Return ListResults
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function
End Class
End Namespace
