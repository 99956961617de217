' OnCreate keeps the application hook, and OnClick opens the publishing form modally with it. Any
' form left from an earlier click is closed and disposed first, and the new one is disposed as
' soon as the dialog returns, so at most one exists.
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Drawing

Public NotInheritable Class clsXGPub41

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "8DAFEC83-648D-4356-95CE-0AEF6F0B35A1"
    Public Const InterfaceId As String = "E5E6EE22-F546-47FB-BED1-B5960AFADD71"
    Public Const EventsId As String = "101C73A5-79BF-481E-8FE0-273BE5059E7B"
#End Region

    Private m_application As IApplication
    Private WithEvents m_Form As frmXGPub41
    Private mobjPic As Bitmap
    Private mobjPicHandle As IntPtr

    Public Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property Caption() As String
        Get
            Return ""
        End Get
    End Property

    Public Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)


        End If
    End Sub

    Public Sub OnClick()
        If Not m_Form Is Nothing Then
            m_Form.Close()
            m_Form.Dispose()
            m_Form = Nothing
        End If
        ' Nothing opens for a document with an empty title.
        If m_application.Document.Title = "" Then
            Exit Sub
        End If
        m_Form = New frmXGPub41
        m_Form.SetApplication(m_application, Nothing)
        m_Form.ShowDialog()
        m_Form.Dispose()
        m_Form = Nothing

    End Sub
    Private Function CheckLicense(ByVal argindex As Integer) As Boolean

        Return True

    End Function

End Class
