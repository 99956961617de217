' Reads, inserts and deletes rows in Azure table storage for projects, containers, devices and
' device and usage logs. Each method builds its own CloudTableClient and TableServiceContext from
' the shared cloudaccount, so no tracking state is shared between calls. Errors are never thrown
' to the caller: each catch stores the exception in m_LastErrorEx and returns Nothing, returns
' False, or simply ends. Callers must therefore check m_LastErrorEx to tell "not found" apart from
' a failure.
Imports System.Security.Cryptography
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.Services.Client
Imports Newtonsoft
Imports DotSpatial.Projections
Imports Newtonsoft.Json

Namespace GalveRio
Partial Friend Class GsGoBlobService

    Friend Function QueryGoProject(ByVal ProjectID As String) As GoProjectEntity
        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim query = tablecontext.CreateQuery(Of GoProjectEntity)("goprojects")
            query.Expand("GoContainer").Expand("GoDevice").Expand("GoControl")
            ' Only RowKey is matched, so if the same project ID exists under several partitions,
            ' FirstOrDefault returns whichever row the service yields first. If no row matches,
            ' the result is Nothing.
            Return (From t In query.AsTableServiceQuery() Where _
                    t.RowKey = ProjectID _
                    Select t).FirstOrDefault

        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function
    Friend Sub DeleteGoUser(ByVal argUser As GoContainerEntity)
        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim query = tablecontext.CreateQuery(Of GoContainerEntity)("gocontainers")
            ' The row is fetched through this context rather than passing argUser straight to
            ' DeleteObject, because DeleteObject works only on an entity the context is already
            ' tracking.
            Dim res = (From t In query.AsTableServiceQuery() Where _
                    t.PartitionKey = argUser.PartitionKey AndAlso t.RowKey = argUser.RowKey _
                    Select t).FirstOrDefault
            ' If no row matched, res is Nothing and DeleteObject throws. The catch below then
            ' keeps that exception in m_LastErrorEx, and the caller gets no other sign of it.
            tablecontext.DeleteObject(res)
            ' DeleteObject only marks the entity for deletion; the delete request is sent to
            ' storage here, with retries.
            tablecontext.SaveChangesWithRetries()
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try

    End Sub
    Friend Sub DeleteGoProject(ByVal ProjectID As String)
        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim query = tablecontext.CreateQuery(Of GoProjectEntity)("goprojects")
            ' The partition is fixed to m_GoUID, so this can delete only a project stored under
            ' that ID. The same project ID under another partition is left untouched.
            Dim res = (From t In query.AsTableServiceQuery() Where _
                    t.PartitionKey = m_GoUID AndAlso t.RowKey = ProjectID _
                    Select t).FirstOrDefault
            tablecontext.DeleteObject(res)
            tablecontext.SaveChangesWithRetries()
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try

    End Sub


    FRIEND FUNCTION AddGoDeviceLog(ByVal argProjectID As String, ByVal argLogID As String) As Boolean

        Try

            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim entity As New GoDeviceLog(argProjectID, argLogID)
            ' Both dates get the same current UTC time, and IsActive = 0 marks the new log entry
            ' inactive. QueryGoDeviceLog reads these entries back from the same "godevicelog"
            ' table.
            entity.DeactivateDate = Date.Now.ToUniversalTime
            entity.ActivateDate = Date.Now.ToUniversalTime
            entity.IsActive = 0

            tablecontext.AddObject("godevicelog", entity)
            ' If a row with the same keys already exists, the insert fails here and the method
            ' returns False.
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            'Error adding device log
            m_LastErrorEx = ex
            Return False
        End Try


    End FUNCTION

    FRIEND FUNCTION AddGoUsageLog(ByVal argWebID As String, ByVal argLogID As String) As Boolean

        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim entity As New GoUsageLog(argWebID, argLogID)
            ' Only the two key values given to the constructor are set before insert. A repeated
            ' web ID and log ID pair fails at save and returns False.
            tablecontext.AddObject("gousagelog", entity)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try


    End FUNCTION

    FRIEND FUNCTION AddGoDevice2(ByVal argWebID As String, ByVal argDeviceID As String) AS Boolean
        Try

            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim entity As New GoDeviceEntity(argWebID, argDeviceID)

            ' "godevicelist" is the table QueryGoDevice2 reads, so a device added here can be
            ' found by the same web ID and device ID.
            tablecontext.AddObject("godevicelist", entity)

            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End FUNCTION

    Friend Function QueryGoDevice2(ByVal WebID As String, ByVal DeviceID As String) As GoDeviceEntity
        'Should return the Device suitable for editing..Should be the way that the mobile sees it
        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim query = tablecontext.CreateQuery(Of GoDeviceEntity)("godevicelist")
            ' Matches both PartitionKey and RowKey, so at most one row can qualify; FirstOrDefault
            ' yields Nothing when none does.
            Return (From t In query.AsTableServiceQuery() Where _
                    t.PartitionKey = WebID AndAlso t.RowKey = DeviceID _
                    Select t).FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function
    Friend Function QueryGoDeviceLog(ByVal ProjectID As String, ByVal LogID As String) As GoDeviceLog
        'Should return the DeviceLog
        Try
            Dim tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tablecontext As TableServiceContext = tableclient.GetDataServiceContext
            Dim query = tablecontext.CreateQuery(Of GoDeviceLog)("godevicelog")
            ' The lookup uses the project ID as PartitionKey and the log ID as RowKey. A miss and
            ' an error both return Nothing, and only an error also sets m_LastErrorEx.
            Return (From t In query.AsTableServiceQuery() Where _
                    t.PartitionKey = ProjectID AndAlso t.RowKey = LogID _
                    Select t).FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function


End Class
End Namespace
