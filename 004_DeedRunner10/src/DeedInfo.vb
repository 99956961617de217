' Holds the descriptive record of one deed as plain strings: the grantor and grantee, the book and
' page where it is recorded, its date, county, state, location text, the name of the file it came
' from, and an identifier in MUID_G. Each property reads or writes its own field directly, with no
' parsing or validation, so dates and book or page numbers stay as whatever text the caller
' supplies.
Option Explicit On
''' <summary>
''' The ProgId attribute exposes the class to COM clients under DeedInfo_NET.DeedInfo.
''' </summary>
<System.Runtime.InteropServices.ProgId("DeedInfo_NET.DeedInfo")> Public Class DeedInfo
    Private mvarGrantor As String
    Private mvarGrantee As String
    Private mvarDeedBook As String
    Private mvarDeedPage As String
    Private mvarDeedDate As String
    Private mvarCounty As String
    Private mvarState As String
    ''' <summary>
    ''' Location is the only field given an initial value; every other string reads back as Nothing
    ''' until it is set.
    ''' </summary>
    Private mvarLocation As String = ""
    Private mvarDeedFileName As String
    ''' <summary>
    ''' Stored and returned unchanged; nothing in this class builds or checks it.
    ''' </summary>
    Private mvarMUID_G As String

    Public Property MUID_G() As String
        Get
            MUID_G = Me.mvarMUID_G
        End Get
        Set(ByVal val As String)
            Me.mvarMUID_G = val
        End Set
    End Property

    Public Property Location() As String
        Get
            Location = Me.mvarLocation
        End Get
        Set(ByVal val As String)
            Me.mvarLocation = val
        End Set
    End Property

    Public Property DeedFileName() As String
        Get
            DeedFileName = Me.mvarDeedFileName
        End Get
        Set(ByVal val As String)
            Me.mvarDeedFileName = val
        End Set
    End Property


    Public Property State() As String
        Get
            State = Me.mvarState
        End Get
        Set(ByVal val As String)
            Me.mvarState = val
        End Set
    End Property

    Public Property County() As String
        Get
            County = Me.mvarCounty
        End Get
        Set(ByVal val As String)
            Me.mvarCounty = val
        End Set
    End Property
    Public Property DeedDate() As String
        Get
            DeedDate = Me.mvarDeedDate
        End Get
        Set(ByVal val As String)
            Me.mvarDeedDate = val
        End Set
    End Property

    Public Property DeedPage() As String
        Get
            DeedPage = Me.mvarDeedPage
        End Get
        Set(ByVal val As String)
            Me.mvarDeedPage = val
        End Set
    End Property

    Public Property DeedBook() As String
        Get
            DeedBook = Me.mvarDeedBook
        End Get
        Set(ByVal val As String)
            Me.mvarDeedBook = val
        End Set
    End Property

    Public Property Grantee() As String
        Get
            Grantee = Me.mvarGrantee
        End Get
        Set(ByVal val As String)
            Me.mvarGrantee = val
        End Set
    End Property

    Public Property Grantor() As String
        Get
            Grantor = Me.mvarGrantor
        End Get
        Set(ByVal val As String)
            Me.mvarGrantor = val
        End Set
    End Property

End Class
