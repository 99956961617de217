' Stand-in for the WCF Data Services client types the storage client 1.x builds on (System.Data.Services.Client:
' DataServiceContext, DataServiceQuery, SaveChangesOptions), as the parts use them with table storage. The
' framework's own client speaks a protocol the local storage server does not, so these hand on to the table
' operations and queries of the served WindowsAzure.Storage 9.3.3.
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Microsoft.WindowsAzure.StorageClient
Imports Az = Microsoft.WindowsAzure.Storage
Imports AzTable = Microsoft.WindowsAzure.Storage.Table

Namespace System.Data.Services.Client

    <Flags>
    Public Enum SaveChangesOptions
        None = 0
        ''' <summary>An update replaces the whole row instead of merging the entity's columns into it.</summary>
        ReplaceOnUpdate = 4
    End Enum

    ''' <summary>
    ''' Tracks entities by table and keys. Entities read by a query of this context are tracked with the server's ETag
    ''' (a row read again gives back the tracked object unchanged); AddObject, UpdateObject and DeleteObject mark
    ''' tracked entities, and SaveChanges sends the marks in order: insert, merge (or replace) and delete, the last two
    ''' only if the row still has the ETag that was read.
    ''' </summary>
    Public Class DataServiceContext
        Private Enum EntityStates
            Unchanged
            Added
            Modified
            Deleted
        End Enum

        Private Class Descriptor
            Public Table As String
            Public Entity As TableServiceEntity
            Public ETag As String
            Public State As EntityStates
        End Class

        Friend ReadOnly TableClient As AzTable.CloudTableClient
        Private ReadOnly m_Tracked As New Dictionary(Of Object, Descriptor)(New ReferenceComparer())
        Private ReadOnly m_Identities As New Dictionary(Of String, TableServiceEntity)
        Private ReadOnly m_Pending As New List(Of Descriptor)

        Friend Sub New(client As AzTable.CloudTableClient)
            TableClient = client
        End Sub

        ''' <summary>A query over the rows of the table, as entities of type TElement.</summary>
        Public Function CreateQuery(Of TElement)(entitySetName As String) As DataServiceQuery(Of TElement)
            Return New DataServiceQuery(Of TElement)(New TableQueryProvider(Me, entitySetName, GetType(TElement)), Nothing)
        End Function

        Public Sub AddObject(entitySetName As String, entity As Object)
            Dim e As TableServiceEntity = AsEntity(entity)
            If m_Tracked.ContainsKey(e) Then Throw New InvalidOperationException("The context is already tracking the entity.")
            Dim d As New Descriptor With {.Table = entitySetName, .Entity = e, .State = EntityStates.Added}
            m_Tracked.Add(e, d)
            m_Pending.Add(d)
        End Sub

        ''' <summary>Tracks an entity of the table as unchanged; without an ETag its update or delete applies to any version of the row.</summary>
        Public Sub AttachTo(entitySetName As String, entity As Object)
            AttachTo(entitySetName, entity, Nothing)
        End Sub

        Public Sub AttachTo(entitySetName As String, entity As Object, etag As String)
            Dim e As TableServiceEntity = AsEntity(entity)
            Dim key As String = IdentityKey(entitySetName, e.PartitionKey, e.RowKey)
            If m_Tracked.ContainsKey(e) OrElse m_Identities.ContainsKey(key) Then
                Throw New InvalidOperationException("The context is already tracking the entity.")
            End If
            Dim d As New Descriptor With {.Table = entitySetName, .Entity = e, .ETag = etag, .State = EntityStates.Unchanged}
            m_Tracked.Add(e, d)
            m_Identities(key) = e
        End Sub

        Public Sub UpdateObject(entity As Object)
            Dim d As Descriptor = TrackedDescriptor(entity)
            If d.State = EntityStates.Unchanged Then
                d.State = EntityStates.Modified
                m_Pending.Add(d)
            End If
        End Sub

        Public Sub DeleteObject(entity As Object)
            Dim d As Descriptor = TrackedDescriptor(entity)
            If d.State = EntityStates.Added Then
                m_Pending.Remove(d)
                m_Tracked.Remove(d.Entity)
            ElseIf d.State <> EntityStates.Deleted Then
                m_Pending.Remove(d)
                d.State = EntityStates.Deleted
                m_Pending.Add(d)
            End If
        End Sub

        ''' <summary>Stops tracking the entity; its pending change is dropped. False when it was not tracked.</summary>
        Public Function Detach(entity As Object) As Boolean
            Dim d As Descriptor = Nothing
            If entity Is Nothing OrElse Not m_Tracked.TryGetValue(entity, d) Then Return False
            m_Tracked.Remove(entity)
            m_Pending.Remove(d)
            If d.State <> EntityStates.Added Then m_Identities.Remove(IdentityKey(d.Table, d.Entity.PartitionKey, d.Entity.RowKey))
            Return True
        End Function

        Public Sub SaveChanges()
            SaveChanges(SaveChangesOptions.None)
        End Sub

        ''' <summary>Sends the pending changes in the order they were made; the first failure stops and throws, leaving it and the rest pending.</summary>
        Public Sub SaveChanges(options As SaveChangesOptions)
            Do While m_Pending.Count > 0
                Dim d As Descriptor = m_Pending(0)
                Dim table As AzTable.CloudTable = TableClient.GetTableReference(d.Table)
                Dim row As AzTable.DynamicTableEntity = EntityMapper.ToRow(d.Entity)
                Dim op As AzTable.TableOperation
                Select Case d.State
                    Case EntityStates.Added
                        op = AzTable.TableOperation.Insert(row)
                    Case EntityStates.Modified
                        row.ETag = If(d.ETag, "*")
                        op = If((options And SaveChangesOptions.ReplaceOnUpdate) <> 0, AzTable.TableOperation.Replace(row), AzTable.TableOperation.Merge(row))
                    Case Else
                        row.ETag = If(d.ETag, "*")
                        op = AzTable.TableOperation.Delete(row)
                End Select
                Dim ctx As New Az.OperationContext()
                Dim result As AzTable.TableResult
                Try
                    result = table.Execute(op, Nothing, ctx)
                Catch ex As Az.StorageException When d.State = EntityStates.Added AndAlso ctx.RequestResults.Count > 1 AndAlso
                                                     ex.RequestInformation.HttpStatusCode = 409
                    ' a retried insert: the first try stored the row and only its answer was lost on the way back
                    result = StorageCall.Run(Function() table.Execute(AzTable.TableOperation.Retrieve(row.PartitionKey, row.RowKey)))
                Catch ex As Az.StorageException
                    Throw New StorageClientException(ex)
                End Try
                m_Pending.RemoveAt(0)
                Dim key As String = IdentityKey(d.Table, d.Entity.PartitionKey, d.Entity.RowKey)
                If d.State = EntityStates.Deleted Then
                    m_Tracked.Remove(d.Entity)
                    m_Identities.Remove(key)
                Else
                    d.ETag = result.Etag
                    d.State = EntityStates.Unchanged
                    m_Identities(key) = d.Entity
                End If
            Loop
        End Sub

        ''' <summary>Reads the rows of a table that match the filter (all rows when it is empty) as tracked entities.</summary>
        Friend Function ReadRows(tableName As String, entityType As Type, filter As String) As IList
            Dim list As IList = CType(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(entityType)), IList)
            Dim query As New AzTable.TableQuery()
            If Not String.IsNullOrEmpty(filter) Then query.FilterString = filter
            Dim table As AzTable.CloudTable = TableClient.GetTableReference(tableName)
            Dim rows As List(Of AzTable.DynamicTableEntity) = StorageCall.Run(Function() table.ExecuteQuery(query).ToList())
            For Each row As AzTable.DynamicTableEntity In rows
                Dim key As String = IdentityKey(tableName, row.PartitionKey, row.RowKey)
                Dim tracked As TableServiceEntity = Nothing
                If m_Identities.TryGetValue(key, tracked) AndAlso entityType.IsInstanceOfType(tracked) Then
                    list.Add(tracked)
                Else
                    Dim e As TableServiceEntity = EntityMapper.FromRow(entityType, row)
                    Dim d As New Descriptor With {.Table = tableName, .Entity = e, .ETag = row.ETag, .State = EntityStates.Unchanged}
                    m_Tracked(e) = d
                    m_Identities(key) = e
                    list.Add(e)
                End If
            Next
            Return list
        End Function

        Private Function TrackedDescriptor(entity As Object) As Descriptor
            If entity Is Nothing Then Throw New ArgumentNullException(NameOf(entity))
            Dim d As Descriptor = Nothing
            If Not m_Tracked.TryGetValue(entity, d) Then Throw New InvalidOperationException("The context is not currently tracking the entity.")
            Return d
        End Function

        Private Shared Function AsEntity(entity As Object) As TableServiceEntity
            If entity Is Nothing Then Throw New ArgumentNullException(NameOf(entity))
            Return CType(entity, TableServiceEntity)
        End Function

        Private Shared Function IdentityKey(table As String, partitionKey As String, rowKey As String) As String
            Return table & ChrW(0) & partitionKey & ChrW(0) & rowKey
        End Function

        Private Class ReferenceComparer
            Implements IEqualityComparer(Of Object)

            Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
                Return x Is y
            End Function

            Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
                Return RuntimeHelpers.GetHashCode(obj)
            End Function
        End Class
    End Class

    ''' <summary>Copies an entity's keys and public read-write properties to a table row and back.</summary>
    Friend Module EntityMapper
        Private Function Columns(entityType As Type) As IEnumerable(Of PropertyInfo)
            Return entityType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(
                Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso
                    p.GetGetMethod() IsNot Nothing AndAlso p.GetSetMethod() IsNot Nothing AndAlso
                    p.Name <> "PartitionKey" AndAlso p.Name <> "RowKey" AndAlso p.Name <> "Timestamp")
        End Function

        Friend Function ToRow(entity As TableServiceEntity) As AzTable.DynamicTableEntity
            Dim row As New AzTable.DynamicTableEntity(entity.PartitionKey, entity.RowKey)
            For Each p As PropertyInfo In Columns(entity.GetType())
                Dim value As EntityPropertyOrNothing = ToProperty(p.GetValue(entity, Nothing), p.PropertyType)
                If value.Known Then row.Properties(p.Name) = value.Value
            Next
            Return row
        End Function

        Friend Function FromRow(entityType As Type, row As AzTable.DynamicTableEntity) As TableServiceEntity
            Dim e As TableServiceEntity = CType(Activator.CreateInstance(entityType, True), TableServiceEntity)
            e.PartitionKey = row.PartitionKey
            e.RowKey = row.RowKey
            e.Timestamp = row.Timestamp.UtcDateTime
            For Each p As PropertyInfo In Columns(entityType)
                Dim stored As AzTable.EntityProperty = Nothing
                If row.Properties.TryGetValue(p.Name, stored) Then
                    Dim value As Object = FromProperty(stored, p.PropertyType)
                    If value IsNot Nothing OrElse Not p.PropertyType.IsValueType OrElse Nullable.GetUnderlyingType(p.PropertyType) IsNot Nothing Then
                        p.SetValue(e, value, Nothing)
                    End If
                End If
            Next
            Return e
        End Function

        Private Structure EntityPropertyOrNothing
            Public Known As Boolean
            Public Value As AzTable.EntityProperty
            Public Sub New(value As AzTable.EntityProperty)
                Known = True
                Me.Value = value
            End Sub
        End Structure

        ''' <summary>The column of a property value; types the table service has no column type for are left out.</summary>
        Private Function ToProperty(value As Object, propertyType As Type) As EntityPropertyOrNothing
            Dim t As Type = If(Nullable.GetUnderlyingType(propertyType), propertyType)
            If t Is GetType(String) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CStr(value)))
            If t Is GetType(Integer) OrElse t Is GetType(Short) OrElse t Is GetType(Byte) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(If(value Is Nothing, CType(Nothing, Integer?), Convert.ToInt32(value))))
            If t Is GetType(Long) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, Long?)))
            If t Is GetType(Double) OrElse t Is GetType(Single) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(If(value Is Nothing, CType(Nothing, Double?), Convert.ToDouble(value))))
            If t Is GetType(Boolean) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, Boolean?)))
            If t Is GetType(Date) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, Date?)))
            If t Is GetType(DateTimeOffset) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, DateTimeOffset?)))
            If t Is GetType(Guid) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, Guid?)))
            If t Is GetType(Byte()) Then Return New EntityPropertyOrNothing(New AzTable.EntityProperty(CType(value, Byte())))
            Return New EntityPropertyOrNothing()
        End Function

        ''' <summary>A stored column as a value of the property's type.</summary>
        Private Function FromProperty(stored As AzTable.EntityProperty, propertyType As Type) As Object
            Dim t As Type = If(Nullable.GetUnderlyingType(propertyType), propertyType)
            Dim value As Object
            Select Case stored.PropertyType
                Case AzTable.EdmType.DateTime
                    If t Is GetType(DateTimeOffset) Then Return stored.DateTimeOffsetValue
                    value = stored.DateTime
                Case Else
                    value = stored.PropertyAsObject
            End Select
            If value Is Nothing OrElse t.IsInstanceOfType(value) Then Return value
            Return Convert.ChangeType(value, t, CultureInfo.InvariantCulture)
        End Function
    End Module

End Namespace
