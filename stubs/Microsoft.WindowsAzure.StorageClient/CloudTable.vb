' Stand-in for the storage client 1.x table types (Microsoft.WindowsAzure.StorageClient: CloudTableClient,
' TableServiceContext, TableServiceEntity, CloudTableQuery and AsTableServiceQuery), written from the parts' calls.
' Entities are the parts' own classes; each public read-write property is a column. Reads and writes hand on to the
' table operations and queries of the served WindowsAzure.Storage 9.3.3.
Imports System.Data.Services.Client
Imports System.Runtime.CompilerServices
Imports Microsoft.WindowsAzure
Imports AzTable = Microsoft.WindowsAzure.Storage.Table

Namespace Microsoft.WindowsAzure.StorageClient

    ''' <summary>The table service of one account.</summary>
    Public Class CloudTableClient
        Friend ReadOnly Inner As AzTable.CloudTableClient

        Friend Sub New(inner As AzTable.CloudTableClient)
            Me.Inner = inner
        End Sub

        Public Sub New(baseAddress As String, credentials As StorageCredentials)
            Inner = New AzTable.CloudTableClient(New Uri(baseAddress), credentials.Inner)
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

        ''' <summary>A new context: it tracks the entities it reads or is given until SaveChanges sends the changes.</summary>
        Public Function GetDataServiceContext() As TableServiceContext
            Return New TableServiceContext(Inner)
        End Function

        ''' <summary>True when the table was created, False when it was already there.</summary>
        Public Function CreateTableIfNotExist(tableName As String) As Boolean
            Return StorageCall.Run(Function() Inner.GetTableReference(tableName).CreateIfNotExists())
        End Function

        Public Function DoesTableExist(tableName As String) As Boolean
            Return StorageCall.Run(Function() Inner.GetTableReference(tableName).Exists())
        End Function

        Public Function DeleteTableIfExist(tableName As String) As Boolean
            Return StorageCall.Run(Function() Inner.GetTableReference(tableName).DeleteIfExists())
        End Function
    End Class

    ''' <summary>The data services context of the table service, with the storage client's retrying save.</summary>
    Public Class TableServiceContext
        Inherits DataServiceContext

        Friend Sub New(client As AzTable.CloudTableClient)
            MyBase.New(client)
        End Sub

        Public Sub New(baseAddress As String, credentials As StorageCredentials)
            MyBase.New(New AzTable.CloudTableClient(New Uri(baseAddress), credentials.Inner))
        End Sub

        ''' <summary>SaveChanges; the 9.3.3 client retries each request that fails for a passing server error.</summary>
        Public Sub SaveChangesWithRetries()
            SaveChanges()
        End Sub

        Public Sub SaveChangesWithRetries(options As SaveChangesOptions)
            SaveChanges(options)
        End Sub
    End Class

    ''' <summary>Base of the parts' table entities: the row's keys and the server's time of its last change.</summary>
    Public MustInherit Class TableServiceEntity
        Protected Sub New()
        End Sub

        Protected Sub New(partitionKey As String, rowKey As String)
            Me.PartitionKey = partitionKey
            Me.RowKey = rowKey
        End Sub

        Public Overridable Property PartitionKey As String
        Public Overridable Property RowKey As String
        Public Overridable Property Timestamp As Date
    End Class

    ''' <summary>A table query that reads every page of results when it runs.</summary>
    Public Class CloudTableQuery(Of TElement)
        Implements IQueryable(Of TElement)
        Private ReadOnly m_Query As DataServiceQuery(Of TElement)

        Public Sub New(query As DataServiceQuery(Of TElement))
            m_Query = query
        End Sub

        Public Function Execute() As IEnumerable(Of TElement)
            Return m_Query.Execute()
        End Function

        Public ReadOnly Property ElementType As Type Implements IQueryable.ElementType
            Get
                Return GetType(TElement)
            End Get
        End Property

        Public ReadOnly Property Expression As Linq.Expressions.Expression Implements IQueryable.Expression
            Get
                Return CType(m_Query, IQueryable).Expression
            End Get
        End Property

        Public ReadOnly Property Provider As IQueryProvider Implements IQueryable.Provider
            Get
                Return CType(m_Query, IQueryable).Provider
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of TElement) Implements IEnumerable(Of TElement).GetEnumerator
            Return Execute().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Module TableServiceExtensionMethods
        ''' <summary>The query as a CloudTableQuery; it must come from a TableServiceContext.</summary>
        <Extension>
        Public Function AsTableServiceQuery(Of TElement)(query As IQueryable(Of TElement)) As CloudTableQuery(Of TElement)
            If TypeOf query Is CloudTableQuery(Of TElement) Then Return CType(query, CloudTableQuery(Of TElement))
            If TypeOf query Is DataServiceQuery(Of TElement) Then Return New CloudTableQuery(Of TElement)(CType(query, DataServiceQuery(Of TElement)))
            Throw New ArgumentException("The query is not a table service query.", NameOf(query))
        End Function
    End Module

End Namespace
