Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.Services.Client
Imports System.IO

Namespace GalveRio
' The core of the blob and table service: the connection to the account named by My.Settings.StorageConnectionString
' (default: development storage on this machine), the account's user row, seats, shares, and the account's four blob
' containers: <GoUID> (projects, media), <GoUID>-3d (viewer pages, xml, sources), <GoUID>-pnts (published point
' clouds) and <GoUID>-pub (public tiles and shares). Blob paths are "prefix/name"; Query* lists one folder level.
Partial Friend Class GsGoBlobService

    ''' <summary>
    ''' Holds the signed-in account row. SetGoUser sets it, QueryGoUserbyWebID clears it before each
    ''' lookup, and UpdateUserSpace does nothing and returns False while it is Nothing.
    ''' </summary>
    Private m_GoUser As GoContainerEntity = Nothing
    ''' <summary>
    ''' Point at the account's "-3d" and "-pnts" containers. SetGoUser assigns both; before a
    ''' sign-in they are Nothing, and Create3dContainer, the 3d upload and download calls and the
    ''' folder lists that use them end in their Catch and report failure.
    ''' </summary>
    Friend cloud3dContainer As CloudBlobContainer
    Friend cloudPntsContainer As CloudBlobContainer

#Region "Connection and users"

    ''' <summary>
    ''' Must succeed before any other call, because every query and upload works through
    ''' cloudaccount or cloudClient, which are set here. Any failure, such as a malformed connection
    ''' string or an unreachable account, is kept in m_LastErrorEx and leaves IsConnected False.
    ''' </summary>
    Friend Function ConnecttoAzure() As Boolean
        Try
            cloudaccount = CloudStorageAccount.Parse(My.Settings.StorageConnectionString)
            cloudClient = cloudaccount.CreateCloudBlobClient()
            Dim li_tableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            ' CreateTableIfNotExist leaves an existing table and its rows untouched, so this loop
            ' can run on every connect. It covers the thirteen tables the entity classes and seat
            ' rows use.
            For Each tbl As String In New String() {"gocontainers", "goprojects", "goreports", "goactiveusers", "go3dshares", "godevicelog", "gousagelog", "godevicelist", "goinbox", "golines", "goprojectweb", "goposts", "gomaps"}
                li_tableclient.CreateTableIfNotExist(tbl)
            Next
            ' Reached only after every table call returned. If the fifth table fails, the first
            ' four stay created but the result is still False.
            m_isConnected = True
        Catch ex As Exception
            m_LastErrorEx = ex
            m_isConnected = False
        End Try
        Return m_isConnected
    End Function

    Friend ReadOnly Property IsConnected As Boolean
        Get
            Return m_isConnected
        End Get
    End Property

    Friend ReadOnly Property GoUser As GoContainerEntity
        Get
            Return m_GoUser
        End Get
    End Property

    ''' <summary>
    ''' The value from the last successful SetGoUser. It is the RowKey of the account's gocontainers
    ''' row and the partition of its goprojects rows.
    ''' </summary>
    Friend ReadOnly Property GoUID As String
        Get
            Return m_GoUID
        End Get
    End Property

    ''' <summary>Makes argUser the signed-in account and points the containers at its GoUID.</summary>
    Private Sub SetGoUser(ByVal argUser As GoContainerEntity)
        ' Takes the argument even when it is Nothing, so a failed lookup signs the user out. The
        ' early exit then leaves m_GoUID and the container fields pointing at the previous
        ' account.
        m_GoUser = argUser
        If argUser Is Nothing Then Exit Sub
        m_GoUID = argUser.RowKey
        ' Keeps the stored password for a later silent sign-in through QueryGoUserbyWebID4.
        m_LastSPassword = argUser.Password
        ' Only references are made here; no request is sent for them. The "-3d", "-pnts" and
        ' "-pub" containers are created on demand by the Create* functions below.
        cloudContainer = cloudClient.GetContainerReference(m_GoUID)
        cloud3dContainer = cloudClient.GetContainerReference(m_GoUID + "-3d")
        cloudPntsContainer = cloudClient.GetContainerReference(m_GoUID + "-pnts")
        cloudContainerPub = cloudClient.GetContainerReference(m_GoUID + "-pub")
        ' Only the main container is created at sign-in. Uploads, lists and size sums that run
        ' before this point would fail.
        cloudContainer.CreateIfNotExist()
    End Sub

    Friend Function QueryGoUser(ByVal argWebID As String, ByVal argGoUID As String) As GoContainerEntity
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' Both keys are matched, so at most one row can come back. FirstOrDefault gives
            ' Nothing when the pair is unknown, and SetGoUser then signs out.
            Dim res = (From t In tablecontext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argWebID AndAlso t.RowKey = argGoUID Select t).FirstOrDefault
            SetGoUser(res)
            Return res
        Catch ex As Exception
            m_LastErrorEx = ex
            ' The exception path clears the user but, unlike SetGoUser, leaves m_GoUID and the
            ' containers as they were.
            m_GoUser = Nothing
            Return Nothing
        End Try
    End Function

    ''' <summary>The account of argWebID. With a password given, it must equal the stored one, or no user is set.</summary>
    Friend Function QueryGoUserbyWebID(ByVal argWebID As String, ByVal argPassword As String) As GoContainerEntity
        ' Cleared first so that an exception in the query leaves no signed-in user.
        m_GoUser = Nothing
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' Only the partition (WebID) is matched. If the WebID has several rows, FirstOrDefault
            ' takes the first one the table returns, which is the one with the lowest RowKey.
            Dim res = (From t In tablecontext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argWebID Select t).FirstOrDefault
            ' With a password given it must match exactly. For example, a stored "abc" against a
            ' typed "abd" turns res into Nothing, so no user is set and Nothing is returned. An
            ' empty argPassword skips the comparison.
            If res IsNot Nothing AndAlso argPassword <> "" AndAlso res.Password <> argPassword Then res = Nothing
            SetGoUser(res)
            Return res
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    ''' <summary>Sign-in with the password the user typed.</summary>
    Friend Function QueryGoUserbyWebID2(ByVal argWebID As String, ByVal argPassword As String) As GoContainerEntity
        ' Refusing an empty password here means the comparison at the next step always runs for
        ' this path.
        If argPassword = "" Then
            m_GoUser = Nothing
            Return Nothing
        End If
        Return QueryGoUserbyWebID(argWebID, argPassword)
    End Function

    ''' <summary>Sign-in with the stored password kept from an earlier sign-in (m_LastSPassword).</summary>
    Friend Function QueryGoUserbyWebID4(ByVal argWebID As String, ByVal argStoredPassword As String) As GoContainerEntity
        Return QueryGoUserbyWebID2(argWebID, argStoredPassword)
    End Function

    ''' <summary>Writes every column of argGoContainer over the stored account row.</summary>
    Friend Function UpdateGoContainer(ByVal argGoContainer As GoContainerEntity) As Boolean
        Try
            Dim li_tableserviceContext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' The "*" ETag makes the update unconditional, so it overwrites whatever another
            ' client saved since argGoContainer was read.
            li_tableserviceContext.AttachTo("gocontainers", argGoContainer, "*")
            li_tableserviceContext.UpdateObject(argGoContainer)
            li_tableserviceContext.SaveChangesWithRetries()
            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function

    ''' <summary>Reads the stored account row, lets argSet copy one field onto it, and saves it.</summary>
    Private Function UpdateGoContainerField(ByVal argGoContainer As GoContainerEntity, ByVal argSet As Action(Of GoContainerEntity)) As Boolean
        ' Reads the row fresh so that every column except the one argSet copies keeps its stored
        ' value. If no row matches, argSet meets Nothing and throws, and the Catch returns False.
        Try
            Dim li_tableserviceContext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Dim li_gocontainer = (From t In li_tableserviceContext.CreateQuery(Of GoContainerEntity)("gocontainers") Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey).FirstOrDefault()
            ' The row came from this context's own query, so it is already tracked and needs no
            ' AttachTo. The save carries the ETag from that read and fails, returning False, if
            ' the row changed in between.
            argSet(li_gocontainer)
            li_tableserviceContext.UpdateObject(li_gocontainer)
            li_tableserviceContext.SaveChangesWithRetries()
            Return True
        Catch e2 As Exception
            m_LastErrorEx = e2
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each of these five wrappers copies exactly one seat column from argGoContainer and ignores
    ''' its other columns.
    ''' </summary>
    Friend Function UpdateGoContainer3dUser3(ByVal argGoContainer As GoContainerEntity) As Boolean
        Return UpdateGoContainerField(argGoContainer, Sub(g) g.User3d3 = argGoContainer.User3d3)
    End Function
    Friend Function UpdateGoContainer3dUser4(ByVal argGoContainer As GoContainerEntity) As Boolean
        Return UpdateGoContainerField(argGoContainer, Sub(g) g.User3d4 = argGoContainer.User3d4)
    End Function
    Friend Function UpdateGoContainerZTUser1(ByVal argGoContainer As GoContainerEntity) As Boolean
        Return UpdateGoContainerField(argGoContainer, Sub(g) g.UserZT1 = argGoContainer.UserZT1)
    End Function
    Friend Function UpdateGoContainerZTUser2(ByVal argGoContainer As GoContainerEntity) As Boolean
        Return UpdateGoContainerField(argGoContainer, Sub(g) g.UserZT2 = argGoContainer.UserZT2)
    End Function
    Friend Function UpdateGoContainerZTUser5(ByVal argGoContainer As GoContainerEntity) As Boolean
        Return UpdateGoContainerField(argGoContainer, Sub(g) g.UserZT5 = argGoContainer.UserZT5)
    End Function

    ''' <summary>Adds argBytes (negative after a delete) to the account's used storage.</summary>
    Friend Function UpdateUserSpace(ByVal argBytes As Double) As Boolean
        ' Without a signed-in account, no usage is recorded and the upload and delete paths simply
        ' ignore the False result.
        If m_GoUser Is Nothing Then Return False
        ' The cached total is changed first and then copied onto the fresh row. So the stored
        ' total becomes the cached total plus argBytes: with 1000 cached and argBytes 500, the row
        ' gets 1500 whatever it held before.
        m_GoUser.UsedStorage += argBytes
        ' Stored in UTC.
        m_GoUser.UsedStorageDate = Date.Now.ToUniversalTime
        Return UpdateGoContainerField(m_GoUser, Sub(g)
                                                    g.UsedStorage = m_GoUser.UsedStorage
                                                    g.UsedStorageDate = m_GoUser.UsedStorageDate
                                                End Sub)
    End Function

#End Region

#Region "Projects and reports"

    ''' <summary>The account's projects (partition = GoUID).</summary>
    Friend Function QueryGoProjects(ByVal argAll As Boolean) As List(Of GoProjectEntity)
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' Every row of the partition GoUID is returned; the argument plays no part in the
            ' query.
            Return (From t In tablecontext.CreateQuery(Of GoProjectEntity)("goprojects") Where t.PartitionKey = m_GoUID Select t).ToList
        Catch ex As Exception
            m_LastErrorEx = ex
            ' An empty list on failure means GetUsedAccountSpace counts no project sizes instead
            ' of failing.
            Return New List(Of GoProjectEntity)
        End Try
    End Function

    Friend Function UpdateGoProject(ByVal argProject As GoProjectEntity) As Boolean
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' An unconditional write like UpdateGoContainer; the whole entity replaces the stored
            ' columns it carries.
            tablecontext.AttachTo("goprojects", argProject, "*")
            tablecontext.UpdateObject(argProject)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>Saves the project row of argProjectID again after its blobs changed (its Timestamp marks the change).</summary>
    Friend Sub UpdateProjectBlobFlag(ByVal argProjectID As String)
        ' argProjectID may be a folder path; only its first segment names the project, so "p1/b/x"
        ' resolves to "p1". If no project row is found, nothing is saved.
        Dim prj As GoProjectEntity = QueryGoProject(argProjectID.Split("/"c)(0))
        If prj IsNot Nothing Then UpdateGoProject(prj)
    End Sub

    Friend Function QueryGoReports(ByVal argProjectID As String) As List(Of GoReportEntity)
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' All report rows of one project. GetReportSize adds a fixed 10000 per row returned
            ' here.
            Return (From t In tablecontext.CreateQuery(Of GoReportEntity)("goreports") Where t.PartitionKey = argProjectID Select t).ToList
        Catch ex As Exception
            m_LastErrorEx = ex
            Return New List(Of GoReportEntity)
        End Try
    End Function

#End Region

#Region "Seats (goactiveusers) and shares (go3dshares)"

    Friend Function QueryGoActiveUsers(ByVal argAccount As String) As List(Of GoActiveUsers)
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' Seat rows: partition = account, row = product slot.
            Return (From t In tablecontext.CreateQuery(Of GoActiveUsers)("goactiveusers") Where t.PartitionKey = argAccount Select t).ToList
        Catch ex As Exception
            m_LastErrorEx = ex
            Return New List(Of GoActiveUsers)
        End Try
    End Function

    Friend Function QueryGoActiveUser(ByVal argAccount As String, ByVal argProductSlot As String) As GoActiveUsers
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Return (From t In tablecontext.CreateQuery(Of GoActiveUsers)("goactiveusers") Where t.PartitionKey = argAccount AndAlso t.RowKey = argProductSlot Select t).FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    Friend Function AddGoActiveUser(ByVal argAccount As String, ByVal argProductSlot As String) As Boolean
        ' An insert. A row with the same account and slot already present makes the save fail, and
        ' the call returns False.
        Return AddRow("goactiveusers", New GoActiveUsers(argAccount, argProductSlot))
    End Function

    Friend Function UpdateGoActiveUser(ByVal argActive As GoActiveUsers) As Boolean
        Return UpdateRow("goactiveusers", argActive)
    End Function

    Friend Function AddGo3DShare(ByVal argFolder As String, ByVal argGoUID As String) As Boolean
        Return AddRow("go3dshares", New Go3DShare(argFolder, argGoUID))
    End Function

    Friend Function QueryGo3DShare(ByVal argFolder As String, ByVal argGoUID As String) As Go3DShare
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Return (From t In tablecontext.CreateQuery(Of Go3DShare)("go3dshares") Where t.PartitionKey = argFolder AndAlso t.RowKey = argGoUID Select t).FirstOrDefault
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    Friend Function QueryGo3dShares(ByVal argFolder As String) As List(Of Go3DShare)
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Return (From t In tablecontext.CreateQuery(Of Go3DShare)("go3dshares") Where t.PartitionKey = argFolder Select t).ToList
        Catch ex As Exception
            m_LastErrorEx = ex
            Return New List(Of Go3DShare)
        End Try
    End Function

    Friend Function UpdateGo3DShare(ByVal argShare As Go3DShare) As Boolean
        Return UpdateRow("go3dshares", argShare)
    End Function

    Friend Function DeleteGo3dshare(ByVal argShare As Go3DShare) As Boolean
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' Attaching with "*" lets the delete go out without reading the row first. A row that
            ' no longer exists makes the save fail and returns False.
            tablecontext.AttachTo("go3dshares", argShare, "*")
            tablecontext.DeleteObject(argShare)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Private Function AddRow(ByVal argTable As String, ByVal argRow As TableServiceEntity) As Boolean
        Try
            ' Each call uses a new context, so no tracked entity or pending change carries over
            ' from one call to the next.
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            tablecontext.AddObject(argTable, argRow)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Private Function UpdateRow(ByVal argTable As String, ByVal argRow As TableServiceEntity) As Boolean
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            ' The same unconditional "*" update used for accounts and projects.
            tablecontext.AttachTo(argTable, argRow, "*")
            tablecontext.UpdateObject(argRow)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

#End Region

#Region "Containers and blob lists"

    ''' <summary>
    ''' Before a sign-in the container field is Nothing; CreateContainer then throws inside its Try
    ''' and returns False.
    ''' </summary>
    Friend Function Create3dContainer() As Boolean
        Return CreateContainer(cloud3dContainer)
    End Function
    Friend Function Create3dPntsContainer() As Boolean
        Return CreateContainer(cloudPntsContainer)
    End Function
    ''' <summary>The "-pub" container, its blobs readable by anyone: maps fetch its tiles by their plain address.</summary>
    Friend Function CreatePubContainer() As Boolean
        Return CreateContainer(cloudContainerPub, BlobContainerPublicAccessType.Blob)
    End Function
    Private Function CreateContainer(ByVal argContainer As CloudBlobContainer, Optional ByVal argAccess As BlobContainerPublicAccessType = BlobContainerPublicAccessType.Off) As Boolean
        Try
            argContainer.CreateIfNotExist()
            ' Only the public container gets permissions set. Access type Blob allows anonymous
            ' reads of single blobs but not listing the container.
            If argAccess <> BlobContainerPublicAccessType.Off Then argContainer.SetPermissions(New BlobContainerPermissions With {.PublicAccess = argAccess})
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>The blobs directly in folder argPrefix of argContainer (Name = the last path segment).</summary>
    Private Function ListBlobs(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String) As List(Of GoCloudBlob)
        Dim lst As New List(Of GoCloudBlob)
        Try
            ' Slashes are trimmed at both ends, so "p1/a/" and "/p1/a" list the same folder.
            Dim prefix As String = argPrefix.Trim("/"c)
            ' Without flat listing the result holds blobs and subfolder items of one level;
            ' subfolders are skipped here and listed by ListFolders.
            For Each itm As IListBlobItem In argContainer.GetDirectoryReference(prefix).ListBlobs()
                Dim blb As CloudBlob = TryCast(itm, CloudBlob)
                If blb Is Nothing Then Continue For
                Dim gb As New GoCloudBlob
                gb.Blob = argContainer.GetBlockBlobReference(blb.Name)
                ' Costs one extra request per blob but fills Properties.Length, which every size
                ' sum adds up. Because the Catch wraps the whole loop, a failure here returns the
                ' blobs gathered so far instead of throwing to the caller.
                gb.Blob.FetchAttributes()
                ' The name is the last path segment: "p1/a/x.dwg" gives Name "x.dwg" and Path
                ' "p1/a".
                gb.Name = blb.Name.Substring(blb.Name.LastIndexOf("/"c) + 1)
                gb.Path = prefix
                gb.Extension = Path.GetExtension(gb.Name)
                lst.Add(gb)
            Next
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
        Return lst
    End Function

    ''' <summary>The names of the folders directly in folder argPrefix of argContainer.</summary>
    Private Function ListFolders(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String) As List(Of String)
        Dim lst As New List(Of String)
        Try
            Dim prefix As String = argPrefix.Trim("/"c)
            For Each itm As IListBlobItem In argContainer.GetDirectoryReference(prefix).ListBlobs()
                Dim dir As CloudBlobDirectory = TryCast(itm, CloudBlobDirectory)
                If dir Is Nothing Then Continue For
                ' A directory address ends in a slash, which is trimmed before the last segment is
                ' taken. Escapes are then undone, so ".../p1/b/sub%20one/" yields "sub one".
                Dim segs() As String = dir.Uri.AbsolutePath.TrimEnd("/"c).Split("/"c)
                lst.Add(Uri.UnescapeDataString(segs(segs.Length - 1)))
            Next
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
        Return lst
    End Function

    ''' <summary>The full names of every blob under argPrefix, at any depth.</summary>
    Private Function ListNames(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String) As List(Of String)
        Dim lst As New List(Of String)
        Try
            Dim prefix As String = argPrefix.Trim("/"c)
            Dim opts As New BlobRequestOptions
            ' Flat listing returns every blob under the prefix at any depth and no directory
            ' items.
            opts.UseFlatBlobListing = True
            For Each itm As IListBlobItem In argContainer.GetDirectoryReference(prefix).ListBlobs(opts)
                Dim blb As CloudBlob = TryCast(itm, CloudBlob)
                ' Full names are kept, not last segments, so UploadToContainer can compare them
                ' with the whole reference.
                If blb IsNot Nothing Then lst.Add(blb.Name)
            Next
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
        Return lst
    End Function

    Friend Function QueryBlobs(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Return ListBlobs(cloudContainer, argPrefix)
    End Function
    Friend Function QueryBlobs3d(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Return ListBlobs(cloud3dContainer, argPrefix)
    End Function
    Friend Function QueryBlobsPnts(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Return ListBlobs(cloudPntsContainer, argPrefix)
    End Function
    Friend Function QueryBlobsPub(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Return ListBlobs(cloudContainerPub, argPrefix)
    End Function
    Friend Function QueryBlobsFolders(ByVal argPrefix As String) As List(Of String)
        Return ListFolders(cloudContainer, argPrefix)
    End Function
    Friend Function QueryBlobsFolders3d(ByVal argPrefix As String) As List(Of String)
        Return ListFolders(cloud3dContainer, argPrefix)
    End Function
    Friend Function QueryBlobsFolders3dPnts(ByVal argPrefix As String) As List(Of String)
        Return ListFolders(cloudPntsContainer, argPrefix)
    End Function
    Friend Function QueryBlobsFoldersPub(ByVal argPrefix As String) As List(Of String)
        Return ListFolders(cloudContainerPub, argPrefix)
    End Function
    Friend Function QueryBlobs3DList(ByVal argPrefix As String) As List(Of String)
        Return ListNames(cloud3dContainer, argPrefix)
    End Function
    Friend Function QueryBlobsList(ByVal argPrefix As String) As List(Of String)
        Return ListNames(cloudContainer, argPrefix)
    End Function

#End Region

#Region "Uploads, downloads, deletes"

    ''' <summary>
    ''' Uploads argFile as argPrefix/name (name = argBlobName, or the file's own name) with the content type given, and
    ''' adds the new bytes, less those of a blob it replaces, to the account's used storage, as the upload worker counts.
    ''' With argOverwrite False an existing blob of that name is kept and the call returns False.
    ''' </summary>
    Friend Function UploadToContainer(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String, ByVal argFile As String, ByVal argContentType As String, ByVal argBlobName As String, Optional ByVal argOverwrite As Boolean = True) As Boolean
        Try
            ' With no argBlobName, "C:\data\x.png" uploads as "x.png"; backslashes become slashes
            ' so the name is cut at either separator.
            Dim name As String = If(argBlobName = "", Path.GetFileName(argFile.Replace("\", "/")), argBlobName)
            ' Example: prefix "tile/c/3/5/" and name "x.png" give "tile/c/3/5/x.png". An empty
            ' prefix puts the blob at the container root.
            Dim reference As String = If(argPrefix.Trim("/"c) = "", name, argPrefix.Trim("/"c) + "/" + name)
            Dim requestOptions As New BlobRequestOptions()
            requestOptions.Timeout = TimeSpan.FromMinutes(15.0)
            Dim thisBlob As CloudBlob = argContainer.GetBlockBlobReference(reference)
            ' Read before anything is sent, so a missing local file ends in the Catch with nothing
            ' uploaded.
            Dim fileLength As Double = (New FileInfo(argFile)).Length
            ' Lists under the reference itself as a prefix. Contains needs an exact match, so a
            ' neighbour such as "x.png.bak" does not block the upload.
            If Not argOverwrite AndAlso ListNames(argContainer, reference).Contains(reference) Then Return False
            Dim oldBlob As CloudBlob = argContainer.GetBlobReference(reference)
            Try
                ' A missing blob throws NotFound, which is ignored, so the full length counts. Any
                ' other error skips the upload through the outer Catch. Example: 5000 bytes over a
                ' 3000-byte blob adds 2000.
                oldBlob.FetchAttributes()
                fileLength -= oldBlob.Properties.Length
            Catch exMissing As StorageClientException When exMissing.StatusCode = Net.HttpStatusCode.NotFound
            End Try
            ' Without a type given, the blob's content type is left unset.
            If argContentType <> "" Then thisBlob.Properties.ContentType = argContentType
            thisBlob.UploadFile(argFile, requestOptions)
            ' Usage changes only after the upload succeeded. The result of UpdateUserSpace is not
            ' checked, so a failed usage save still returns True.
            UpdateUserSpace(fileLength)
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function UploadTo(ByVal argProjectID As String, ByVal argFile As String, ByVal argDevice As String, ByVal argContentType As String) As Boolean
        Dim ok As Boolean = UploadToContainer(cloudContainer, argProjectID, argFile, argContentType, "")
        ' The project row is saved again only when the upload succeeded.
        If ok Then UpdateProjectBlobFlag(argProjectID)
        Return ok
    End Function
    Friend Function UploadTo3d(ByVal argPrefix As String, ByVal argFile As String, ByVal argDevice As String, ByVal argContentType As String, ByVal argBlobName As String) As Boolean
        Return UploadToContainer(cloud3dContainer, argPrefix, argFile, argContentType, argBlobName)
    End Function
    Friend Function UploadTo3dPnts(ByVal argPrefix As String, ByVal argFile As String, ByVal argDevice As String, ByVal argContentType As String, ByVal argOverwrite As Boolean) As Boolean
        Return UploadToContainer(cloudPntsContainer, argPrefix, argFile, argContentType, "", argOverwrite)
    End Function
    Friend Function UploadToPub(ByVal argPrefix As String, ByVal argFile As String, ByVal argDevice As String, ByVal argContentType As String, ByVal argBlobName As String) As Boolean
        Return UploadToContainer(cloudContainerPub, argPrefix, argFile, argContentType, argBlobName)
    End Function

    ''' <summary>Uploads one tile file as tile/cache/level/column/file of the public container; returns its bytes.</summary>
    Friend Function LoadTileToPub(ByVal argCacheName As String, ByVal argLevel As String, ByVal argColumn As String, ByVal argFile As String) As Double
        ' The path tile/cache/level/column/file puts tiles at the fourth level under "tile", the
        ' only depth GetAccountTileStorage adds up. The return value is the local file's length,
        ' not the net change in usage, and 0 on failure.
        If UploadToContainer(cloudContainerPub, "tile/" & argCacheName & "/" & argLevel & "/" & argColumn, argFile, "image/png", "") Then
            Return (New FileInfo(argFile)).Length
        End If
        Return 0
    End Function

    ''' <summary>Downloads argPrefix/argBlobName into argFolder\argBlobName (an older file there is replaced).</summary>
    Private Function DownloadFromContainer(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String, ByVal argBlobName As String, ByVal argFolder As String) As Boolean
        Try
            Dim target As String = argFolder.TrimEnd("\"c) + "\" + argBlobName
            Dim sourceBlobRef As CloudBlob = argContainer.GetBlobReference(argPrefix.Trim("/"c) + "/" + argBlobName)
            Dim requestOptions As New BlobRequestOptions()
            requestOptions.Timeout = TimeSpan.FromMinutes(15.0)
            If File.Exists(target) Then modFeaturestoPointCloud.DeleteFile2(target)
            ' Using closes the file even when the download throws, so a failure can leave a
            ' partial file at target while the call returns False.
            Using fileStream As FileStream = File.OpenWrite(target)
                sourceBlobRef.DownloadToStream(fileStream, requestOptions)
            End Using
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function
    Friend Function Download3DTo(ByVal argPrefix As String, ByVal argBlobName As String, ByVal argFolder As String, ByVal argDevice As String) As Boolean
        Return DownloadFromContainer(cloud3dContainer, argPrefix, argBlobName, argFolder)
    End Function
    Friend Function Download3DPntsTo(ByVal argPrefix As String, ByVal argBlobName As String, ByVal argFolder As String, ByVal argDevice As String) As Boolean
        Return DownloadFromContainer(cloudPntsContainer, argPrefix, argBlobName, argFolder)
    End Function

    ''' <summary>Deletes argPrefix/argName (argName alone when argPrefix is empty) and takes its bytes off the used storage.</summary>
    Private Function DeleteFromContainer(ByVal argContainer As CloudBlobContainer, ByVal argPrefix As String, ByVal argName As String) As Boolean
        Try
            Dim reference As String = If(argPrefix.Trim("/"c) = "", argName, argPrefix.Trim("/"c) + "/" + argName)
            Dim blb As CloudBlob = argContainer.GetBlobReference(reference)
            ' Fetched first to learn the size. A missing blob fails here before any delete, so
            ' usage stays unchanged and the call returns False.
            blb.FetchAttributes()
            Dim size As Double = blb.Properties.Length
            blb.Delete()
            ' A 3000-byte blob takes 3000 off the account's used storage.
            UpdateUserSpace(-1.0 * size)
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The Clear* methods pass an empty prefix and the blob's full name, so the name alone is the
    ''' reference.
    ''' </summary>
    Friend Function DeleteBlob(ByVal argPrefix As String, ByVal argName As String) As Boolean
        Return DeleteFromContainer(cloudContainer, argPrefix, argName)
    End Function
    Friend Function DeleteBlob3dPnts(ByVal argPrefix As String, ByVal argName As String) As Boolean
        Return DeleteFromContainer(cloudPntsContainer, argPrefix, argName)
    End Function

#End Region

End Class
End Namespace
