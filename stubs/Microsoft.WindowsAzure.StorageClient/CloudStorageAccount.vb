' Stand-in for the storage client 1.x account types (Microsoft.WindowsAzure.CloudStorageAccount and its credentials),
' written from the parts' calls. Each hands on to the served WindowsAzure.Storage 9.3.3; "UseDevelopmentStorage=true"
' is the local Azurite server on 127.0.0.1 (stubs/azurite).
Imports Microsoft.WindowsAzure.StorageClient
Imports Az = Microsoft.WindowsAzure.Storage

Namespace Microsoft.WindowsAzure

    ''' <summary>The endpoints and credentials of one storage account.</summary>
    Public Class CloudStorageAccount
        Private ReadOnly m_Inner As Az.CloudStorageAccount

        Friend Sub New(inner As Az.CloudStorageAccount)
            m_Inner = inner
        End Sub

        Public Sub New(credentials As StorageCredentials, blobEndpoint As Uri, queueEndpoint As Uri, tableEndpoint As Uri)
            m_Inner = New Az.CloudStorageAccount(credentials.Inner, blobEndpoint, queueEndpoint, tableEndpoint, Nothing)
        End Sub

        Public Sub New(credentials As StorageCredentialsAccountAndKey, useHttps As Boolean)
            m_Inner = New Az.CloudStorageAccount(credentials.Inner, useHttps)
        End Sub

        ''' <summary>Reads a connection string ("UseDevelopmentStorage=true" or "AccountName=...;AccountKey=...;...").</summary>
        Public Shared Function Parse(connectionString As String) As CloudStorageAccount
            Return New CloudStorageAccount(Az.CloudStorageAccount.Parse(connectionString))
        End Function

        Public Shared Function TryParse(connectionString As String, ByRef account As CloudStorageAccount) As Boolean
            Dim inner As Az.CloudStorageAccount = Nothing
            If Az.CloudStorageAccount.TryParse(connectionString, inner) Then
                account = New CloudStorageAccount(inner)
                Return True
            End If
            account = Nothing
            Return False
        End Function

        ''' <summary>The development storage account of this machine (devstoreaccount1 at 127.0.0.1).</summary>
        Public Shared ReadOnly Property DevelopmentStorageAccount As CloudStorageAccount
            Get
                Return New CloudStorageAccount(Az.CloudStorageAccount.DevelopmentStorageAccount)
            End Get
        End Property

        Public ReadOnly Property BlobEndpoint As Uri
            Get
                Return m_Inner.BlobEndpoint
            End Get
        End Property

        Public ReadOnly Property TableEndpoint As Uri
            Get
                Return m_Inner.TableEndpoint
            End Get
        End Property

        Public ReadOnly Property Credentials As StorageCredentials
            Get
                ' Each read wraps the inner credentials anew, so two reads give different objects,
                ' unlike the 1.x account, which hands back the credentials object it holds.
                Return StorageCredentials.Wrap(m_Inner.Credentials)
            End Get
        End Property

        Public Function CreateCloudBlobClient() As CloudBlobClient
            Return New CloudBlobClient(m_Inner.CreateCloudBlobClient())
        End Function

        Public Function CreateCloudTableClient() As CloudTableClient
            Return New CloudTableClient(m_Inner.CreateCloudTableClient())
        End Function

        Public Overrides Function ToString() As String
            Return m_Inner.ToString()
        End Function
    End Class

    ''' <summary>Credentials of a storage account.</summary>
    Public Class StorageCredentials
        Friend ReadOnly Inner As Az.Auth.StorageCredentials

        Friend Sub New(inner As Az.Auth.StorageCredentials)
            Me.Inner = inner
        End Sub

        Friend Shared Function Wrap(inner As Az.Auth.StorageCredentials) As StorageCredentials
            ' Credentials that are not a shared key come back here as the plain base class, unlike
            ' the 1.x client, which has its own subclasses for shared access signature and
            ' anonymous credentials.
            If inner.IsSharedKey Then Return New StorageCredentialsAccountAndKey(inner)
            Return New StorageCredentials(inner)
        End Function

        Public ReadOnly Property AccountName As String
            Get
                Return Inner.AccountName
            End Get
        End Property
    End Class

    ''' <summary>An account name and its base64 key.</summary>
    Public Class StorageCredentialsAccountAndKey
        Inherits StorageCredentials

        Friend Sub New(inner As Az.Auth.StorageCredentials)
            MyBase.New(inner)
        End Sub

        Public Sub New(accountName As String, key As String)
            MyBase.New(New Az.Auth.StorageCredentials(accountName, key))
        End Sub

        Public Sub New(accountName As String, key As Byte())
            MyBase.New(New Az.Auth.StorageCredentials(accountName, key))
        End Sub
    End Class

End Namespace
