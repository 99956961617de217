Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders

''' <summary>
''' Map of the 3D folders: the catalogue's folders in a tree by group (treeGroup, node key = folder) beside a map
''' that centres on the selected folder's latitude/longitude. Selecting a folder asks the main window to make it
''' the active folder (MakeFolderActive).
''' </summary>
Public Class frmZMap
    Inherits Form

    Friend treeGroup As New TreeView With {.Dock = DockStyle.Left, .Width = 250, .HideSelection = False}
    Friend MainMap As New GMapControl With {.Dock = DockStyle.Fill}
    Private m_Data As DataSet

    Public Event MakeFolderActive(ByVal argFolder As String)

    Public Sub New()
        Text = "3D Folders Map"
        ClientSize = New Size(900, 600)
        With MainMap
            .MapProvider = OpenStreetMapProvider.Instance
            .MinZoom = 1
            .MaxZoom = 20
            .Zoom = 4
            .CanDragMap = True
            .Position = New PointLatLng(38.0, -85.0)
        End With
        Controls.Add(MainMap)
        Controls.Add(treeGroup)
        AddHandler treeGroup.AfterSelect, AddressOf treeGroup_AfterSelect
    End Sub

    ''' <summary>Fills the tree from the catalogue (columns folder, group, name, latitude, longitude).</summary>
    Friend Sub SetData(ByVal argData As DataSet)
        m_Data = argData
        treeGroup.Nodes.Clear()
        If m_Data Is Nothing OrElse m_Data.Tables.Count = 0 Then Exit Sub
        For Each row As DataRow In m_Data.Tables(0).Rows
            Dim grp As String = row("group").ToString
            Dim grpNode As TreeNode
            If treeGroup.Nodes.ContainsKey(grp) Then
                grpNode = treeGroup.Nodes(grp)
            Else
                grpNode = treeGroup.Nodes.Add(grp, If(grp = "", "(no group)", grp))
            End If
            Dim nd As TreeNode = grpNode.Nodes.Add(row("folder").ToString, row("name").ToString)
            nd.Tag = row
        Next
        treeGroup.ExpandAll()
    End Sub

    Private Sub treeGroup_AfterSelect(sender As Object, e As TreeViewEventArgs)
        Dim row As DataRow = TryCast(e.Node.Tag, DataRow)
        If row Is Nothing Then Exit Sub
        Dim lat, lng As Double
        If Double.TryParse(row("latitude").ToString, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, lat) AndAlso
           Double.TryParse(row("longitude").ToString, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, lng) Then
            MainMap.Position = New PointLatLng(lat, lng)
            MainMap.Zoom = 15
        End If
        RaiseEvent MakeFolderActive(e.Node.Name)
    End Sub

End Class
