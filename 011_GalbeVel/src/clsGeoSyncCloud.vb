Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

''' <summary>
''' GeoSync cloud storage of an account: its user rows ("users" table), its point cloud rows ("pointclouds"
''' table) and its blob container (named by the account) holding projects and published point clouds.
''' The storage account is My.Settings.StorageConnectionString (default: development storage on this machine).
''' </summary>
Public Class clsGeoSyncCloud
    ''' <summary>
    ''' m_Container is set only by CreateGeoSyncContainer, so QueryBlobsGeoSync and UploadTo3dPnts
    ''' need that call first.
    ''' </summary>
    Private m_Account As CloudStorageAccount
    Private m_BlobClient As CloudBlobClient
    Private m_Container As CloudBlobContainer
    Private m_isConnected As Boolean = False

    ''' <summary>
    ''' Any exception from parsing, client creation or table creation leaves m_isConnected False and
    ''' returns False.
    ''' </summary>
    Friend Function ConnecttoGeoSyncAzure() As Boolean
        Try
            m_Account = CloudStorageAccount.Parse(My.Settings.StorageConnectionString)
            m_BlobClient = m_Account.CreateCloudBlobClient()
            Dim tc As CloudTableClient = m_Account.CreateCloudTableClient
            ' Ensuring both tables exist keeps the later queries from failing on a new storage
            ' account.
            tc.CreateTableIfNotExist("users")
            tc.CreateTableIfNotExist("pointclouds")
            m_isConnected = True
        Catch ex As Exception
            m_isConnected = False
        End Try
        Return m_isConnected
    End Function

    Friend ReadOnly Property IsGeoSyncConnected As Boolean
        Get
            Return m_isConnected
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new context, so entities tracked by one operation are not shared with
    ''' the next.
    ''' </summary>
    Private Function Context() As TableServiceContext
        Return m_Account.CreateCloudTableClient.GetDataServiceContext
    End Function

    Friend Function QueryGeoSyncUsers(ByVal argAccount As String) As List(Of User)
        Try
            ' Partition keys are stored in lower case, so "Acme" and "acme" find the same rows.
            Dim key As String = argAccount.ToLower
            Return (From u In Context.CreateQuery(Of User)("users") Where u.PartitionKey = key Select u).ToList
        Catch ex As Exception
            ' A failed query returns an empty list, the same result as an account with no users.
            Return New List(Of User)
        End Try
    End Function

    ''' <summary>Points at the account's blob container, creating it when missing.</summary>
    Friend Sub CreateGeoSyncContainer(ByVal argAccount As String)
        ' Lower-casing the account name gives a valid container name, since Azure container names
        ' must be lower case.
        m_Container = m_BlobClient.GetContainerReference(argAccount.ToLower)
        m_Container.CreateIfNotExist()
    End Sub

    ''' <summary>The blobs one level under argPrefix in the account's container.</summary>
    Friend Function QueryBlobsGeoSync(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Dim lst As New List(Of GoCloudBlob)
        Try
            ' Slashes are trimmed from the prefix and only one level is listed. Subdirectory items
            ' are not CloudBlob, so TryCast gives Nothing and they are skipped.
            For Each itm As IListBlobItem In m_Container.GetDirectoryReference(argPrefix.Trim("/"c)).ListBlobs()
                Dim cb = TryCast(itm, CloudBlob)
                If cb Is Nothing Then Continue For
                Dim b As New GoCloudBlob
                b.Blob = cb
                ' The absolute path starts with the container: "/acme/proj1/a.laz" gives Name
                ' "a.laz" and Extension ".laz".
                b.Path = cb.Uri.AbsolutePath
                b.Name = IO.Path.GetFileName(cb.Uri.AbsolutePath)
                b.Extension = IO.Path.GetExtension(b.Name)
                lst.Add(b)
            Next
        Catch ex As Exception
        End Try
        ' On an error, including an unset container, whatever was gathered before it is returned.
        Return lst
    End Function

    Friend Function QueryGeoSyncPointclouds(ByVal argAccount As String) As List(Of PointCloud)
        Try
            Dim key As String = argAccount.ToLower
            Return (From p In Context.CreateQuery(Of PointCloud)("pointclouds") Where p.PartitionKey = key Select p).ToList
        Catch ex As Exception
            Return New List(Of PointCloud)
        End Try
    End Function

    Friend Function QueryGeoSyncPointcloud(ByVal argAccount As String, ByVal argName As String) As PointCloud
        Try
            Dim key As String = argAccount.ToLower
            Dim row As String = argName.ToLower
            ' Both keys are lower-cased, as when the row was added; FirstOrDefault gives Nothing
            ' when no row matches.
            Return (From p In Context.CreateQuery(Of PointCloud)("pointclouds") Where p.PartitionKey = key And p.RowKey = row Select p).FirstOrDefault
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Friend Function UpdateGeoSyncPointcloud(ByVal argPointCloud As PointCloud) As Boolean
        Try
            Dim ctx = Context()
            ' Attaching with ETag "*" makes the update overwrite the stored row whatever its
            ' current version.
            ctx.AttachTo("pointclouds", argPointCloud, "*")
            ctx.UpdateObject(argPointCloud)
            ' SaveChangesWithRetries retries transient errors; a remaining failure returns False.
            ctx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Adds the row of a published point cloud (row key: its name) unless it is there.</summary>
    Friend Function GeoSync_AddPointCloud(ByVal argAccount As String, ByVal argName As String, ByVal argCount As String, ByVal argDescription As String) As Boolean
        ' An existing row returns True unchanged, so a re-published cloud keeps its earlier count
        ' and description.
        If QueryGeoSyncPointcloud(argAccount, argName) IsNot Nothing Then Return True
        Try
            ' Both keys are lower case, while Name keeps the original casing.
            Dim pc As New PointCloud(argAccount.ToLower, argName.ToLower)
            pc.Name = argName
            pc.Count = argCount
            pc.Description = argDescription
            ' Created is stored as sortable text in the yyyy-MM-ddTHH:mm:ss pattern, and meta_date
            ' as a date value.
            pc.Created = Date.Now.ToString("s")
            pc.meta_date = Date.Now
            Dim ctx = Context()
            ctx.AddObject("pointclouds", pc)
            ctx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Uploads argFile as argPath/&lt;file name&gt; into the account's container.</summary>
    Friend Function UploadTo3dPnts(ByVal argPath As String, ByVal argFile As String, ByVal argMetaKey As String, ByVal argMetaValue As String, ByVal argPublic As Boolean) As Boolean
        Try
            ' The blob name is the trimmed path plus the file name: "proj1/" and "C:\data\a.laz"
            ' give "proj1/a.laz".
            Dim blob As CloudBlob = m_Container.GetBlobReference(argPath.Trim("/"c) & "/" & IO.Path.GetFileName(argFile))
            ' Metadata is set before UploadFile so it is sent with the upload; an empty key adds
            ' none.
            If argMetaKey <> "" Then blob.Metadata(argMetaKey) = argMetaValue
            blob.UploadFile(argFile)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
