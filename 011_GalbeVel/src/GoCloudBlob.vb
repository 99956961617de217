' Carries a block blob reference together with name, path and extension strings as one object,
' with every member readable and writable only within the assembly.
Option Explicit On
Option Strict On

Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Public Class GoCloudBlob

    Private m_Blob As CloudBlockBlob
    Private m_Name As String
    Private m_Path As String
    Private m_Extension As String

    Friend Property Extension As String
        Get
            Return m_Extension
        End Get
        Set(value As String)
            m_Extension = value
        End Set
    End Property

    Friend Property Path As String
        Get
            Return m_Path
        End Get
        Set(value As String)
            m_Path = value
        End Set
    End Property
    Friend Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            m_Name = value
        End Set
    End Property

    Friend Property Blob As CloudBlob
        Get
            Return m_Blob
        End Get
        Set(value As CloudBlob)
            ' The setter narrows to CloudBlockBlob, so assigning any other kind of CloudBlob
            ' throws InvalidCastException, while Nothing is stored as Nothing.
            m_Blob = CType(value, CloudBlockBlob)
        End Set
    End Property

End Class
