' Table storage row that records a computer name under an account: the account becomes the
' partition key and the GUID the row key, and an empty constructor serves reads.
Imports Microsoft.WindowsAzure.StorageClient

Public Class ZToolsLicense
    Inherits TableServiceEntity

    Private m_Computer As String
    Public Sub New(ByVal argAccount As String, ByVal argGUID As String)
        PartitionKey = argAccount
        RowKey = argGUID
    End Sub
    Public Sub New()
    End Sub
    Public Property ComputerName() As String
        Get
            Return m_Computer
        End Get
        Set(ByVal value As String)
            m_Computer = value
        End Set
    End Property
End Class
