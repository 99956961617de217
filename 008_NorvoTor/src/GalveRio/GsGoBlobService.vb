' Updates one user field at a time on rows of the gocontainers table in Azure Table Storage, with
' one method per field. Each method builds a new table client and service context from the shared
' cloudaccount. It reads the stored entity whose PartitionKey and RowKey match the argument,
' copies a single property onto it and saves it back. Success returns True, while any exception is
' caught, kept in m_LastErrorEx and reported as False. cloudaccount must be assigned before any of
' these methods is called.
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.Services.Client
Imports Newtonsoft.Json
Imports GeoSyncCore.ZTUtility


Namespace GalveRio
Partial Class GsGoBlobService
    ''' <summary>
    ''' Every method here uses this account; if it is Nothing, CreateCloudTableClient throws and the
    ''' method returns False.
    ''' </summary>
    Friend cloudaccount As CloudStorageAccount
    ''' <summary>
    ''' Each failure overwrites this and a success never clears it, so after a later success it may
    ''' still hold an earlier error.
    ''' </summary>
    Private m_LastErrorEx As System.Exception

#Region "TableStorage"

    ''' <summary>
    ''' Only UserZT3 is taken from the argument; the update is applied to the stored copy, so the
    ''' argument's other properties are ignored.
    ''' </summary>
    Friend Function UpdateGoContainerZTUser3(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim li_tableserviceContext As TableServiceContext = li_tableclient.GetDataServiceContext

            ' Reading the stored entity attaches it to this context, which UpdateObject needs,
            ' because the argument is not tracked by it. A key that matches no row ends in the
            ' Catch block, so the method returns False.
            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()

            With li_gocontainer
                .UserZT3 = argGoContainer.UserZT3
            End With
            ' This only marks the entity as changed; nothing reaches storage until the save on the
            ' next line.
            li_tableserviceContext.UpdateObject(li_gocontainer)
            ' The save sends the whole fetched entity, so other stored fields keep their current
            ' values.
            li_tableserviceContext.SaveChangesWithRetries()

            Return True
        Catch e2 As Exception
            ' The error is kept instead of rethrown, so callers see only False and must read this
            ' field for the cause.
            m_LastErrorEx = e2
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps as UpdateGoContainerZTUser3, but copies only UserZT4.
    ''' </summary>
    Friend Function UpdateGoContainerZTUser4(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim li_tableserviceContext As TableServiceContext = li_tableclient.GetDataServiceContext

            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()

            With li_gocontainer
                .UserZT4 = argGoContainer.UserZT4
            End With
            li_tableserviceContext.UpdateObject(li_gocontainer)
            li_tableserviceContext.SaveChangesWithRetries()

            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps, copying only User3d5.
    ''' </summary>
    Friend Function UpdateGoContainer3dUser5(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim li_tableserviceContext As TableServiceContext = li_tableclient.GetDataServiceContext

            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()

            With li_gocontainer
                .User3d5 = argGoContainer.User3d5
            End With
            li_tableserviceContext.UpdateObject(li_gocontainer)
            li_tableserviceContext.SaveChangesWithRetries()

            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps, copying only User3d1.
    ''' </summary>
    Friend Function UpdateGoContainer3dUser1(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim li_tableserviceContext As TableServiceContext = li_tableclient.GetDataServiceContext

            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()

            With li_gocontainer
                .User3d1 = argGoContainer.User3d1
            End With
            li_tableserviceContext.UpdateObject(li_gocontainer)
            li_tableserviceContext.SaveChangesWithRetries()

            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps, copying only User3d2.
    ''' </summary>
    Friend Function UpdateGoContainer3dUser2(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim li_tableserviceContext As TableServiceContext = li_tableclient.GetDataServiceContext

            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()

            With li_gocontainer
                .User3d2 = argGoContainer.User3d2
            End With
            li_tableserviceContext.UpdateObject(li_gocontainer)
            li_tableserviceContext.SaveChangesWithRetries()

            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
