Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

''' <summary>
''' Z-Tools licences in cloud storage: table "ztoolslicense", one ZToolsLicense row per customer and
''' registration code (partition key: customer id, row key: code) naming the computer it is bound to.
''' </summary>
Public Class clsZToolsGsGO
    Private Const c_Table As String = "ztoolslicense"

    Private Function Context() As TableServiceContext
        Dim acct As CloudStorageAccount = CloudStorageAccount.Parse(My.Settings.StorageConnectionString)
        Dim tc As CloudTableClient = acct.CreateCloudTableClient
        tc.CreateTableIfNotExist(c_Table)
        Return tc.GetDataServiceContext
    End Function

    ''' <summary>
    ''' True when a licence row of argCustomer is bound to argComputer; argRegCode then takes its code. A row
    ''' with argRegCode and no computer yet is bound to argComputer.
    ''' </summary>
    Friend Function CheckforComputerName(ByVal argCustomer As String, ByVal argComputer As String, ByRef argRegCode As String) As Boolean
        Try
            Dim ctx = Context()
            Dim rows = (From l In ctx.CreateQuery(Of ZToolsLicense)(c_Table) Where l.PartitionKey = argCustomer Select l).ToList
            For Each row In rows
                If String.Equals(row.ComputerName, argComputer, StringComparison.OrdinalIgnoreCase) Then
                    argRegCode = row.RowKey
                    Return True
                End If
            Next
            For Each row In rows
                If row.RowKey = argRegCode AndAlso String.IsNullOrEmpty(row.ComputerName) Then
                    row.ComputerName = argComputer
                    ctx.UpdateObject(row)
                    ctx.SaveChangesWithRetries()
                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>Sets the computer of the licence row argCustomer/argRegCode ("" frees it).</summary>
    Friend Function UpdateZLicense(ByVal argCustomer As String, ByVal argRegCode As String, ByVal argComputer As String) As Boolean
        Try
            Dim ctx = Context()
            Dim row = (From l In ctx.CreateQuery(Of ZToolsLicense)(c_Table) Where l.PartitionKey = argCustomer And l.RowKey = argRegCode Select l).FirstOrDefault
            If row Is Nothing Then Return False
            row.ComputerName = argComputer
            ctx.UpdateObject(row)
            ctx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
