' Azure table entity that records, for each account and product slot, a heartbeat and a computer
' name as strings. The account is stored as PartitionKey and the slot as RowKey, and the Friend
' functions Account and ProductSlot read them back.
Imports Microsoft.WindowsAzure.StorageClient


Namespace GalveRio
Public Class GoActiveUsers
    Inherits TableServiceEntity

    Private m_Heartbeat As String
    Private m_ComputerName As String

    Public Sub New(ByVal argAccount As String, ByVal argProductSlot As String)

        Me.PartitionKey = argAccount
        Me.RowKey = argProductSlot

    End Sub

    ''' <summary>
    ''' The empty constructor lets the storage client create instances when it reads rows back from
    ''' the table.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Property Heartbeat() As String
        Get
            Heartbeat = m_Heartbeat
        End Get
        Set(ByVal value As String)
            m_Heartbeat = value
        End Set
    End Property

    Public Property ComputerName() As String
        Get
            ComputerName = m_ComputerName
        End Get
        Set(ByVal value As String)
            m_ComputerName = value
        End Set
    End Property

    Friend Function Account() As String
        Account = PartitionKey
    End Function

    Friend Function ProductSlot() As String
        ProductSlot = RowKey
    End Function

End Class
End Namespace
