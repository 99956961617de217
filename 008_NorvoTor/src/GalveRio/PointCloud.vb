' Azure table entity for a point cloud, stored under an account partition with a GUID row key and
' carrying its count and name as string properties.
Imports Microsoft.WindowsAzure.StorageClient

Namespace GalveRio
Public Class PointCloud
    Inherits TableServiceEntity

    Private m_Count As String
    Private m_Name As String

    Public Sub New(ByVal argAccount As String, ByVal argGUID As String)

        Me.PartitionKey = argAccount
        Me.RowKey = argGUID

    End Sub

    ''' <summary>
    ''' Count is held as a String, so callers parse and format the number themselves.
    ''' </summary>
    Public Property Count() As String
        Get
            Count = m_Count
        End Get
        Set(ByVal value As String)
            m_Count = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

End Class
End Namespace
