' Represents one login as an Azure table storage entity keyed by account (PartitionKey) and user
' (RowKey). It holds credentials, expiry, workspace lists and three permission flags as public
' properties, which the table client maps to same-named columns. It stores a salt and a hash but
' computes or compares neither. A user built by either constructor is not admin, not enabled and
' has its account not enabled until those flags are set.
Option Explicit On
Option Strict On
Imports System.Data.Services.Client
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Public Class User
    Inherits TableServiceEntity

    ''' <summary>
    ''' Salt and hash are stored as strings exactly as given, and nothing here checks their encoding
    ''' or length.
    ''' </summary>
    Private m_PasswordSalt As String
    Private m_PasswordHash As String
    Private m_AccountName As String  'display name
    ''' <summary>
    ''' This defaults to Date.MinValue when not assigned, so comparing it against today treats an
    ''' unset expiry as already past.
    ''' </summary>
    Private m_AccountExpiration As Date
    Private m_AccountWorkspaces As String ' account master list of workspaces
    Private m_Workspaces As String        ' user permission
    Private m_Admin As Boolean
    Private m_Enabled As Boolean
    Private m_AccountEnabled As Boolean

    ''' <summary>
    ''' argAccount becomes the partition, so all users of one account share it, and argUser must be
    ''' unique within that account.
    ''' </summary>
    Sub New(ByVal argAccount As String, ByVal argUser As String)
        Me.PartitionKey = argAccount
        Me.RowKey = argUser
    End Sub

    ''' <summary>
    ''' The table client builds instances through this constructor when reading rows, and the keys
    ''' are filled from the row.
    ''' </summary>
    Sub New()

    End Sub

    Public Property PasswordSalt As String
        Get
            Return m_PasswordSalt
        End Get
        Set(value As String)
            m_PasswordSalt = value
        End Set
    End Property

    Public Property PasswordHash As String
        Get
            Return m_PasswordHash
        End Get
        Set(value As String)
            m_PasswordHash = value
        End Set
    End Property

    Public Property AccountName As String
        Get
            Return m_AccountName
        End Get
        Set(value As String)
            m_AccountName = value
        End Set
    End Property

    Public Property AccountExpiration As Date
        Get
            Return m_AccountExpiration
        End Get
        Set(value As Date)
            m_AccountExpiration = value
        End Set
    End Property

    Public Property AccountWorkspaces As String
        Get
            Return m_AccountWorkspaces
        End Get
        Set(value As String)
            m_AccountWorkspaces = value
        End Set
    End Property

    Public Property Workspaces As String
        Get
            Return m_Workspaces
        End Get
        Set(value As String)
            m_Workspaces = value
        End Set
    End Property

    Public Property Admin As Boolean
        Get
            Return m_Admin
        End Get
        Set(value As Boolean)
            m_Admin = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return m_Enabled
        End Get
        Set(value As Boolean)
            m_Enabled = value
        End Set
    End Property

    Public Property AccountEnabled As Boolean
        Get
            Return m_AccountEnabled
        End Get
        Set(value As Boolean)
            m_AccountEnabled = value
        End Set
    End Property

End Class
