' Sets up the publisher form: on construction it points the output folder at the current project's
' 3dviewer subfolder, prepares that folder and fills the point cloud list.
Imports Newtonsoft.Json
Imports ICSharpCode.SharpZipLib.Zip
Imports DotSpatial.Projections


Partial Public Class frmPublisher
    Inherits System.Windows.Forms.Form

    Dim m_XML As String = ""
    Dim m_Folder As String = ""
    Dim m_PreviewDensity As Double = 1000000
    ''' <summary>
    ''' JavaScript statements that place the viewer camera at cameraPosition and aim it at
    ''' cameraTarget, converting each array element with Number.
    ''' </summary>
    Dim m_ScenePosition As String = "viewer.scene.view.position.set(Number(cameraPosition[0]), Number(cameraPosition[1]), Number(cameraPosition[2]));"
    Dim m_SceneLookAt As String = "viewer.scene.view.lookAt(new THREE.Vector3(Number(cameraTarget[0]), Number(cameraTarget[1]), Number(cameraTarget[2])));"

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\3dviewer"
        CreateFolder(txtFolder.Text)

        Me.FillPointCloudList()

    End Sub

End Class
