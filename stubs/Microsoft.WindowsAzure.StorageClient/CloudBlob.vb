' Stand-in for the storage client 1.x blob types (Microsoft.WindowsAzure.StorageClient: CloudBlobClient,
' CloudBlobContainer, CloudBlobDirectory, CloudBlob, CloudBlockBlob and their options), written from the parts'
' calls. Each call hands on to the served WindowsAzure.Storage 9.3.3; storage errors come out as StorageClientException.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Text
Imports Microsoft.WindowsAzure
Imports Az = Microsoft.WindowsAzure.Storage
Imports AzBlob = Microsoft.WindowsAzure.Storage.Blob

Namespace Microsoft.WindowsAzure.StorageClient

    ''' <summary>The blob service of one account.</summary>
    Public Class CloudBlobClient
        Friend ReadOnly Inner As AzBlob.CloudBlobClient

        Friend Sub New(inner As AzBlob.CloudBlobClient)
            Me.Inner = inner
        End Sub

        Public Sub New(baseAddress As String, credentials As StorageCredentials)
            Me.New(New Uri(baseAddress), credentials)
        End Sub

        Public Sub New(baseUri As Uri, credentials As StorageCredentials)
            Inner = New AzBlob.CloudBlobClient(baseUri, credentials.Inner)
        End Sub

        Public ReadOnly Property BaseUri As Uri
            Get
                Return Inner.BaseUri
            End Get
        End Property

        Public ReadOnly Property Credentials As StorageCredentials
            Get
                Return StorageCredentials.Wrap(Inner.Credentials)
            End Get
        End Property

        Public Function GetContainerReference(containerAddress As String) As CloudBlobContainer
            Return New CloudBlobContainer(Inner.GetContainerReference(containerAddress))
        End Function

        ''' <summary>A blob by "container/path/name".</summary>
        Public Function GetBlobReference(blobAddress As String) As CloudBlob
            Dim parts As String() = blobAddress.TrimStart("/"c).Split(New Char() {"/"c}, 2)
            Return GetContainerReference(parts(0)).GetBlobReference(parts(1))
        End Function

        ''' <summary>Lists one level under "container/prefix": blobs and directories whose names start with the prefix.</summary>
        Public Function ListBlobsWithPrefix(prefix As String) As IEnumerable(Of IListBlobItem)
            Return ListBlobsWithPrefix(prefix, Nothing)
        End Function

        Public Function ListBlobsWithPrefix(prefix As String, options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Dim parts As String() = prefix.TrimStart("/"c).Split(New Char() {"/"c}, 2)
            Return CloudBlobContainer.List(Inner.GetContainerReference(parts(0)), If(parts.Length > 1, parts(1), Nothing), options)
        End Function

        Public Function ListContainers() As IEnumerable(Of CloudBlobContainer)
            Return StorageCall.Run(Function() Inner.ListContainers().Select(Function(c) New CloudBlobContainer(c)).ToList())
        End Function
    End Class

    ''' <summary>What a blob listing returns: a blob or a directory.</summary>
    Public Interface IListBlobItem
        ReadOnly Property Uri As Uri
        ReadOnly Property Container As CloudBlobContainer
    End Interface

    Public Class CloudBlobContainer
        Friend ReadOnly Inner As AzBlob.CloudBlobContainer

        Friend Sub New(inner As AzBlob.CloudBlobContainer)
            Me.Inner = inner
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Inner.Name
            End Get
        End Property

        Public ReadOnly Property Uri As Uri
            Get
                Return Inner.Uri
            End Get
        End Property

        ''' <summary>True when the container was created, False when it was already there.</summary>
        Public Function CreateIfNotExist() As Boolean
            Return StorageCall.Run(Function() Inner.CreateIfNotExists())
        End Function

        Public Sub Create()
            StorageCall.Run(Sub() Inner.Create())
        End Sub

        Public Sub Delete()
            StorageCall.Run(Sub() Inner.Delete())
        End Sub

        ''' <summary>A reference to a blob of this container; nothing is asked of the server.</summary>
        Public Function GetBlobReference(blobAddressUri As String) As CloudBlob
            ' Unlike the 1.x client, whose GetBlobReference gives a plain CloudBlob, this stub
            ' always returns a CloudBlockBlob, so a TypeOf test on the result reports a block blob
            ' even before anything is read from the server.
            Return New CloudBlockBlob(Inner.GetBlockBlobReference(blobAddressUri))
        End Function

        Public Function GetBlockBlobReference(blobAddressUri As String) As CloudBlockBlob
            Return New CloudBlockBlob(Inner.GetBlockBlobReference(blobAddressUri))
        End Function

        Public Function GetDirectoryReference(relativeAddress As String) As CloudBlobDirectory
            Return New CloudBlobDirectory(Inner.GetDirectoryReference(relativeAddress))
        End Function

        ''' <summary>The top level of the container, or every blob with UseFlatBlobListing.</summary>
        Public Function ListBlobs() As IEnumerable(Of IListBlobItem)
            Return List(Inner, Nothing, Nothing)
        End Function

        Public Function ListBlobs(options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Return List(Inner, Nothing, options)
        End Function

        Public Sub SetPermissions(permissions As BlobContainerPermissions)
            Dim p As New AzBlob.BlobContainerPermissions()
            Select Case permissions.PublicAccess
                Case BlobContainerPublicAccessType.Container : p.PublicAccess = AzBlob.BlobContainerPublicAccessType.Container
                Case BlobContainerPublicAccessType.Blob : p.PublicAccess = AzBlob.BlobContainerPublicAccessType.Blob
                Case Else : p.PublicAccess = AzBlob.BlobContainerPublicAccessType.Off
            End Select
            ' Only the public access level is carried in the request; the permissions sent hold no
            ' stored access policies, while 1.x BlobContainerPermissions also carries
            ' SharedAccessPolicies that are sent along with it.
            StorageCall.Run(Sub() Inner.SetPermissions(p))
        End Sub

        Public Function GetPermissions() As BlobContainerPermissions
            Dim p As AzBlob.BlobContainerPermissions = StorageCall.Run(Function() Inner.GetPermissions())
            Dim result As New BlobContainerPermissions()
            Select Case p.PublicAccess
                Case AzBlob.BlobContainerPublicAccessType.Container : result.PublicAccess = BlobContainerPublicAccessType.Container
                Case AzBlob.BlobContainerPublicAccessType.Blob : result.PublicAccess = BlobContainerPublicAccessType.Blob
                Case Else : result.PublicAccess = BlobContainerPublicAccessType.Off
            End Select
            Return result
        End Function

        ''' <summary>Lists the blobs under a prefix, one level (with directories) or flat, as the options say.</summary>
        Friend Shared Function List(container As AzBlob.CloudBlobContainer, prefix As String, options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Dim flat As Boolean = options IsNot Nothing AndAlso options.UseFlatBlobListing
            Dim details As AzBlob.BlobListingDetails = AzBlob.BlobListingDetails.None
            If options IsNot Nothing Then
                If (options.BlobListingDetails And BlobListingDetails.Metadata) <> 0 Then details = details Or AzBlob.BlobListingDetails.Metadata
                If flat AndAlso (options.BlobListingDetails And BlobListingDetails.Snapshots) <> 0 Then details = details Or AzBlob.BlobListingDetails.Snapshots
            End If
            ' The whole listing is fetched into a list when this is called, so a storage error is
            ' thrown here; the 1.x listing is enumerated lazily, asking the server for segments
            ' only as the caller iterates.
            Return StorageCall.Run(
                Function()
                    Dim items As New List(Of IListBlobItem)
                    For Each item As AzBlob.IListBlobItem In container.ListBlobs(prefix, flat, details, BlobRequestOptions.ToInner(options), Nothing)
                        If TypeOf item Is AzBlob.CloudBlockBlob Then
                            items.Add(New CloudBlockBlob(CType(item, AzBlob.CloudBlockBlob)))
                        ElseIf TypeOf item Is AzBlob.CloudBlob Then
                            items.Add(New CloudBlob(CType(item, AzBlob.CloudBlob)))
                        ElseIf TypeOf item Is AzBlob.CloudBlobDirectory Then
                            items.Add(New CloudBlobDirectory(CType(item, AzBlob.CloudBlobDirectory)))
                        End If
                    Next
                    Return CType(items, IEnumerable(Of IListBlobItem))
                End Function)
        End Function
    End Class

    ''' <summary>The blobs whose names start with "prefix/".</summary>
    Public Class CloudBlobDirectory
        Implements IListBlobItem
        Friend ReadOnly Inner As AzBlob.CloudBlobDirectory

        Friend Sub New(inner As AzBlob.CloudBlobDirectory)
            Me.Inner = inner
        End Sub

        Public ReadOnly Property Prefix As String
            Get
                Return Inner.Prefix
            End Get
        End Property

        Public ReadOnly Property Uri As Uri Implements IListBlobItem.Uri
            Get
                Return Inner.Uri
            End Get
        End Property

        Public ReadOnly Property Container As CloudBlobContainer Implements IListBlobItem.Container
            Get
                Return New CloudBlobContainer(Inner.Container)
            End Get
        End Property

        Public Function GetBlobReference(itemName As String) As CloudBlob
            Return New CloudBlockBlob(Inner.GetBlockBlobReference(itemName))
        End Function

        Public Function GetSubdirectory(itemName As String) As CloudBlobDirectory
            Return New CloudBlobDirectory(Inner.GetDirectoryReference(itemName))
        End Function

        Public Function ListBlobs() As IEnumerable(Of IListBlobItem)
            Return CloudBlobContainer.List(Inner.Container, Inner.Prefix, Nothing)
        End Function

        Public Function ListBlobs(options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Return CloudBlobContainer.List(Inner.Container, Inner.Prefix, options)
        End Function
    End Class

    ''' <summary>
    ''' One blob. Properties and Metadata are what this object last read from or sent to the server: a reference from
    ''' GetBlobReference holds none until FetchAttributes; a listing fills the properties (and the metadata when asked).
    ''' Metadata set here goes to the server with the next upload or SetMetadata.
    ''' </summary>
    Public Class CloudBlob
        Implements IListBlobItem
        Friend ReadOnly Inner As AzBlob.CloudBlob
        Private ReadOnly m_Attributes As New BlobAttributes()

        Friend Sub New(inner As AzBlob.CloudBlob)
            Me.Inner = inner
            ReadAttributes()
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Inner.Name
            End Get
        End Property

        Public ReadOnly Property Uri As Uri Implements IListBlobItem.Uri
            Get
                Return Inner.Uri
            End Get
        End Property

        Public ReadOnly Property Container As CloudBlobContainer Implements IListBlobItem.Container
            Get
                Return New CloudBlobContainer(Inner.Container)
            End Get
        End Property

        Public ReadOnly Property Attributes As BlobAttributes
            Get
                Return m_Attributes
            End Get
        End Property

        Public ReadOnly Property Properties As BlobProperties
            Get
                Return m_Attributes.Properties
            End Get
        End Property

        Public ReadOnly Property Metadata As NameValueCollection
            Get
                Return m_Attributes.Metadata
            End Get
        End Property

        ''' <summary>Copies what the 9.3.3 blob holds into Properties and Metadata.</summary>
        Private Sub ReadAttributes()
            Dim p As AzBlob.BlobProperties = Inner.Properties
            m_Attributes.Properties.Length = p.Length
            m_Attributes.Properties.ContentType = p.ContentType
            m_Attributes.Properties.ContentEncoding = p.ContentEncoding
            m_Attributes.Properties.LastModifiedUtc = If(p.LastModified.HasValue, p.LastModified.Value.UtcDateTime, Date.MinValue)
            m_Attributes.Metadata.Clear()
            For Each kv As KeyValuePair(Of String, String) In Inner.Metadata
                m_Attributes.Metadata(kv.Key) = kv.Value
            Next
        End Sub

        ''' <summary>Copies Metadata and the settable properties onto the 9.3.3 blob before a call sends them.</summary>
        Private Sub WriteAttributes()
            Inner.Metadata.Clear()
            For Each key As String In m_Attributes.Metadata.AllKeys
                Inner.Metadata(key) = m_Attributes.Metadata(key)
            Next
            Inner.Properties.ContentType = m_Attributes.Properties.ContentType
            Inner.Properties.ContentEncoding = m_Attributes.Properties.ContentEncoding
        End Sub

        ''' <summary>The block blob of the same name, the kind of blob every upload here writes.</summary>
        Private Function BlockBlob() As AzBlob.CloudBlockBlob
            If TypeOf Inner Is AzBlob.CloudBlockBlob Then Return CType(Inner, AzBlob.CloudBlockBlob)
            Return Inner.Container.GetBlockBlobReference(Inner.Name)
        End Function

        ''' <summary>The stored blob does not keep a Content-Encoding sent with the upload here, so a set encoding is sent again.</summary>
        Private Sub SendContentEncoding()
            If String.IsNullOrEmpty(m_Attributes.Properties.ContentEncoding) Then Exit Sub
            StorageCall.Run(Sub() Inner.SetProperties())
        End Sub

        Public Sub FetchAttributes()
            StorageCall.Run(Sub() Inner.FetchAttributes())
            ReadAttributes()
        End Sub

        Public Sub SetMetadata()
            WriteAttributes()
            StorageCall.Run(Sub() Inner.SetMetadata())
            ReadAttributes()
        End Sub

        Public Sub SetProperties()
            WriteAttributes()
            StorageCall.Run(Sub() Inner.SetProperties())
            ReadAttributes()
        End Sub

        Public Sub UploadFile(fileName As String)
            UploadFile(fileName, Nothing)
        End Sub

        Public Sub UploadFile(fileName As String, options As BlobRequestOptions)
            WriteAttributes()
            StorageCall.Run(Sub() BlockBlob().UploadFromFile(fileName, Nothing, BlobRequestOptions.ToInner(options), Nothing))
            SendContentEncoding()
            ReadAttributes()
        End Sub

        Public Sub UploadFromStream(source As Stream)
            UploadFromStream(source, Nothing)
        End Sub

        Public Sub UploadFromStream(source As Stream, options As BlobRequestOptions)
            WriteAttributes()
            StorageCall.Run(Sub() BlockBlob().UploadFromStream(source, Nothing, BlobRequestOptions.ToInner(options), Nothing))
            SendContentEncoding()
            ReadAttributes()
        End Sub

        Public Sub UploadByteArray(content As Byte())
            UploadByteArray(content, Nothing)
        End Sub

        Public Sub UploadByteArray(content As Byte(), options As BlobRequestOptions)
            UploadFromStream(New MemoryStream(content, False), options)
        End Sub

        ''' <summary>Uploads the text as UTF-8.</summary>
        Public Sub UploadText(content As String)
            UploadByteArray(Encoding.UTF8.GetBytes(content))
        End Sub

        Public Sub DownloadToStream(target As Stream)
            DownloadToStream(target, Nothing)
        End Sub

        Public Sub DownloadToStream(target As Stream, options As BlobRequestOptions)
            StorageCall.Run(Sub() Inner.DownloadToStream(target, Nothing, BlobRequestOptions.ToInner(options), Nothing))
            ReadAttributes()
        End Sub

        ''' <summary>Writes the blob to the file, replacing any file of that name.</summary>
        Public Sub DownloadToFile(fileName As String)
            DownloadToFile(fileName, Nothing)
        End Sub

        Public Sub DownloadToFile(fileName As String, options As BlobRequestOptions)
            StorageCall.Run(Sub() Inner.DownloadToFile(fileName, FileMode.Create, Nothing, BlobRequestOptions.ToInner(options), Nothing))
            ReadAttributes()
        End Sub

        Public Function DownloadByteArray() As Byte()
            Dim buffer As New MemoryStream()
            DownloadToStream(buffer)
            Return buffer.ToArray()
        End Function

        ''' <summary>Reads the blob as UTF-8 text.</summary>
        Public Function DownloadText() As String
            Return Encoding.UTF8.GetString(DownloadByteArray())
        End Function

        Public Function OpenRead() As Stream
            Return StorageCall.Run(Function() CType(Inner.OpenRead(), Stream))
        End Function

        Public Sub Delete()
            StorageCall.Run(Sub() Inner.Delete())
        End Sub

        ''' <summary>True when a blob was deleted, False when there was none.</summary>
        Public Function DeleteIfExists() As Boolean
            Return StorageCall.Run(Function() Inner.DeleteIfExists())
        End Function

        ''' <summary>The query string ("?sv=...&amp;sig=...") that grants the policy's rights on this blob.</summary>
        Public Function GetSharedAccessSignature(policy As SharedAccessPolicy) As String
            Dim sas As String = Inner.GetSharedAccessSignature(policy.ToInner())
            If Not sas.StartsWith("?") Then sas = "?" & sas
            Return sas
        End Function
    End Class

    Public Class CloudBlockBlob
        Inherits CloudBlob

        Friend Sub New(inner As AzBlob.CloudBlockBlob)
            MyBase.New(inner)
        End Sub
    End Class

    Public Class BlobAttributes
        Public ReadOnly Property Properties As New BlobProperties()
        Public ReadOnly Property Metadata As New NameValueCollection()
    End Class

    ''' <summary>
    ''' Only these four properties are copied. The 1.x BlobProperties also exposes ETag, ContentMD5,
    ''' ContentLanguage, BlobType and lease state, and nothing here fills them.
    ''' </summary>
    Public Class BlobProperties
        Public Property Length As Long
        Public Property LastModifiedUtc As Date
        Public Property ContentType As String
        Public Property ContentEncoding As String
    End Class

    Public Class BlobRequestOptions
        ''' <summary>The longest a call may take, retries included.</summary>
        Public Property Timeout As TimeSpan?
        ''' <summary>List every blob under the prefix instead of one level with directories.</summary>
        Public Property UseFlatBlobListing As Boolean
        Public Property BlobListingDetails As BlobListingDetails

        Friend Shared Function ToInner(options As BlobRequestOptions) As AzBlob.BlobRequestOptions
            If options Is Nothing OrElse Not options.Timeout.HasValue Then Return Nothing
            Return New AzBlob.BlobRequestOptions() With {.MaximumExecutionTime = options.Timeout}
        End Function
    End Class

    <Flags>
    Public Enum BlobListingDetails
        None = 0
        Snapshots = 1
        Metadata = 2
        All = 3
    End Enum

    Public Class BlobContainerPermissions
        Public Property PublicAccess As BlobContainerPublicAccessType
    End Class

    Public Enum BlobContainerPublicAccessType
        Off = 0
        Container = 1
        Blob = 2
    End Enum

    ''' <summary>The rights and time window of a shared access signature.</summary>
    Public Class SharedAccessPolicy
        Public Property Permissions As SharedAccessPermissions
        Public Property SharedAccessStartTime As Date?
        Public Property SharedAccessExpiryTime As Date?

        Friend Function ToInner() As AzBlob.SharedAccessBlobPolicy
            Dim p As New AzBlob.SharedAccessBlobPolicy()
            If (Permissions And SharedAccessPermissions.Read) <> 0 Then p.Permissions = p.Permissions Or AzBlob.SharedAccessBlobPermissions.Read
            If (Permissions And SharedAccessPermissions.Write) <> 0 Then p.Permissions = p.Permissions Or AzBlob.SharedAccessBlobPermissions.Write
            If (Permissions And SharedAccessPermissions.Delete) <> 0 Then p.Permissions = p.Permissions Or AzBlob.SharedAccessBlobPermissions.Delete
            If (Permissions And SharedAccessPermissions.List) <> 0 Then p.Permissions = p.Permissions Or AzBlob.SharedAccessBlobPermissions.List
            p.SharedAccessStartTime = AsUtc(SharedAccessStartTime)
            p.SharedAccessExpiryTime = AsUtc(SharedAccessExpiryTime)
            Return p
        End Function

        ''' <summary>Times are UTC unless marked local.</summary>
        Private Shared Function AsUtc(value As Date?) As DateTimeOffset?
            If Not value.HasValue Then Return Nothing
            Dim t As Date = value.Value
            If t.Kind = DateTimeKind.Local Then t = t.ToUniversalTime()
            Return New DateTimeOffset(Date.SpecifyKind(t, DateTimeKind.Utc))
        End Function
    End Class

    <Flags>
    Public Enum SharedAccessPermissions
        None = 0
        Read = 1
        Write = 2
        Delete = 4
        List = 8
    End Enum

    ''' <summary>A failed storage call: the server's status and error code.</summary>
    Public Class StorageClientException
        Inherits Exception

        Friend Sub New(inner As Az.StorageException)
            MyBase.New(inner.Message, inner)
            If inner.RequestInformation IsNot Nothing Then
                StatusCode = CType(inner.RequestInformation.HttpStatusCode, Net.HttpStatusCode)
                ErrorCode = inner.RequestInformation.ErrorCode
            End If
        End Sub

        ''' <summary>
        ''' When the exception has no request information, StatusCode stays 0 and ErrorCode stays
        ''' Nothing. ErrorCode is the server's code as a string, where the 1.x
        ''' StorageClientException gives a StorageErrorCode enum and keeps the string in
        ''' ExtendedErrorInformation.
        ''' </summary>
        Public ReadOnly Property StatusCode As Net.HttpStatusCode
        ''' <summary>The storage error code, e.g. "BlobNotFound", "EntityAlreadyExists", "UpdateConditionNotSatisfied".</summary>
        Public ReadOnly Property ErrorCode As String
    End Class

    ''' <summary>Runs a 9.3.3 call, turning its StorageException into StorageClientException.</summary>
    Friend Module StorageCall
        Friend Sub Run(action As Action)
            Try
                action()
            Catch ex As Az.StorageException
                Throw New StorageClientException(ex)
            End Try
        End Sub

        Friend Function Run(Of T)(call1 As Func(Of T)) As T
            Try
                Return call1()
            Catch ex As Az.StorageException
                Throw New StorageClientException(ex)
            End Try
        End Function
    End Module

End Namespace
