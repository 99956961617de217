' Holds the main form's references to its tool windows and builds the tool tree that lists them.
' LoadToolTree2 rebuilds TreeView1's root nodes from a fixed list, adding the download and point
' cloud tools only when the 64-bit box is checked. It then copies every node key into m_ToolList
' and chkToolList. Next it reads the inactive list from the projects root, removes the matching
' nodes from the tree and checks their boxes, so checked items in chkToolList mark tools hidden
' from the tree. The node key, not its shown text, ties the tree, the checklist and the saved list
' together.
Imports Newtonsoft.Json
Imports System.Data.Services.Client
Imports System.Xml
Imports System.IO
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Authentication
Imports ExifLib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tool windows declared WithEvents so this form can handle the events they raise; each field
    ''' holds one instance reference of its form type.
    ''' </summary>
    Private WithEvents m_ImageTiles As frmTileCache
    Private WithEvents m_Deed As DeedRunner10.frmDeedRunner
    Private WithEvents m_WorkerDownload As System.ComponentModel.BackgroundWorker
    Private WithEvents m_Login As GeosyncLoginForm1
    Private WithEvents m_Deploy As frmCloudManager
    Private WithEvents m_Videos As frmVideos
    Private WithEvents m_workerPackageUpdates As System.ComponentModel.BackgroundWorker

    Private WithEvents m_frmProfileSection As frmProfileSection
    Private WithEvents m_frmFeaturestoPointClouds As frmFeaturestoPointClouds
    Private WithEvents m_frmIMGtoASC As frmIMGtoASC
    Private WithEvents m_frmASCtoLAS As frmASCtoLAS

    Private WithEvents m_frmLASVersion As frmLASVersion

    Private WithEvents m_frmDownloadTiles As frmDownloadTiles
    Private WithEvents m_frmUnzipFiles As frmUnzipFiles

    Private WithEvents m_frmjsontoxml As frmJsontoXML
    Private WithEvents m_frmKYPointElev As frmKYPointElev
    Private WithEvents m_frmGravityNodetoLine As frmGravityNodetoLine
    Private WithEvents m_frmXMLtoCSV As frmXMLtoCSV


    Private WithEvents m_frmPDALColor As frmPDALColor
    Private WithEvents m_frmFilterLAS As frmFilterLAS
    Private WithEvents m_frmXML As frmXML
    Private WithEvents m_frmExtractbyPolygon As frmExtractbyPolygon
    Private WithEvents m_frmKYZTileDownload As frmKYZTileDownload
    Private WithEvents m_frmQuickTranslate As frmQuickTranslate

    Private WithEvents m_frmZMap As frmZMap
    Private WithEvents m_frmHAG As frmHAG

    Private WithEvents m_frmPlane As frmPlane
    Private WithEvents m_frmReproject As frmReproject

    Private WithEvents m_frmUSGSDem As frmUSGSDEM
    Private WithEvents m_frmProcessDXF As frmProcessDXF
    Private WithEvents m_frmTXTtoGIS As frmTXTtoGIS
    ''' <summary>
    ''' Has the same type as m_frmKYZTileDownload but is a separate field, so it can reference a
    ''' second window of that type alongside the first.
    ''' </summary>
    Private WithEvents m_frmUserDownload As frmKYZTileDownload
    Private WithEvents m_frmPublisher As frmPublisher

    ''' <summary>
    ''' Gives callers outside the form access to Panel2.
    ''' </summary>
    Public Function GetMainPanel() As Panel
        Return Panel2
    End Function


    Private Sub LoadToolTree2()
        Dim strName As String = ""
        Dim bIs64 As Boolean = chkIs64Bit.Checked

        ' Cleared first because the method rebuilds the list from scratch; without this, repeated
        ' calls would append the same keys again.
        m_ToolList.Clear()

        ' The file is read whole as one string; when it is absent, m_ToolActive keeps whatever
        ' value it already had, so a previously loaded list still applies.
        If System.IO.File.Exists(g_rootProjects + "\InactiveTool.lst") Then
            m_ToolActive = System.IO.File.ReadAllText(g_rootProjects + "\InactiveTool.lst")
        End If

        With TreeView1.Nodes
            .Clear()

            strName = "Select Project..."
            ' The node key is the display name with spaces turned into underscores and lowercased,
            ' e.g. Select Project... becomes select_project...; these keys are what the inactive
            ' list and chkToolList work with.
            Dim tn As System.Windows.Forms.TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)
            tn.ToolTipText = "Main form - pick a new project and create a new one"

            strName = "Manage Layers (xml)..."
            tn = .Add(strName.Replace(" ", "_").ToLower, strName)
            tn.ToolTipText = "Import, delete or export DalneRex XML layers"

            strName = "Z-Tools Map..."
            tn = .Add(strName.Replace(" ", "_").ToLower, strName)
            tn.ToolTipText = "Street map - draw polygons"

            ' These entries are added only when chkIs64Bit is checked; otherwise they are absent
            ' from the tree and never reach m_ToolList or the checklist.
            If bIs64 Then
                strName = "KY ZTile Download..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ToolTipText = "Kentucky data download for DEM, LAZ, and Imagery"

                strName = "User ZTile Download..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ToolTipText = "Auto download user indexed data"

                strName = "Extract by Polygon..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ToolTipText = "Clip data with saved polygon and " & vbNewLine & "generate txt, laz and tif output"

                strName = "USGS DEM Download..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ToolTipText = "Quickly download and clip USGS terrain data"
            End If

            If bIs64 Then
                strName = "Colorize LIDAR..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ImageIndex = 2
                tn.ToolTipText = "Tools to colorize LAZ files"

                strName = "Process DXF or SHP..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ImageIndex = 2
                tn.ToolTipText = "3D DXF to LAZ and geojson " & vbNewLine & _
                    "SHP to geojson"

                strName = "Filter LAS..."
                tn = .Add(strName.Replace(" ", "_").ToLower, strName)
                tn.ToolTipText = "Tools for filtering LAZ files"

                strName = "Height above Ground..."
                ' Text is replaced after Add, but the key stays height_above_ground..., so the
                ' saved list has to use the key rather than the caption shown to the user.
                Dim nod As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)
                nod.Text = "Generate HAG output"


                strName = "RASTER Convert..."
                nod = .Add(strName.Replace(" ", "_").ToLower, strName)
                nod.Text = "Conversion Tools..."
                nod.ToolTipText = "Convert LAZ and Raster to different formats"

                strName = "LAS Version..."
                nod = .Add(strName.Replace(" ", "_").ToLower, strName)
                nod.Text = "Point Cloud Info..."
                nod.ToolTipText = "Convert between versions, compress and " & vbNewLine & "view las info"

                strName = "Quick Translate..."
                nod = .Add(strName.Replace(" ", "_").ToLower, strName)
                nod.ImageIndex = 2
                nod.ToolTipText = "2 Point rotate and align tool"

                strName = "Reproject LAS..."
                nod = .Add(strName.Replace(" ", "_").ToLower, strName)
                nod.ToolTipText = "Re-project point cloud to another map projection"
            End If

            ' Added whatever the 64-bit setting is, like every entry that follows.
            strName = "TXT to GIS..."
            Dim nodt As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)
            nodt.Text = "TXT Processing..."
            nodt.ToolTipText = "Process txt, xyz, csv files to geojson and XML"

            strName = "JSON to XML..."
            Dim no As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)

            strName = "XML to CSV..."
            Dim noc As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)

            strName = "Unzip Files..."
            Dim nou As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)

            strName = "Standard Publisher..."
            Dim nop As TreeNode = .Add(strName.Replace(" ", "_").ToLower, strName)

        End With

        ' Refilled in tree order, so each checklist index lines up with the key at the same
        ' position in m_ToolList.
        chkToolList.Items.Clear()

        For Each n In TreeView1.Nodes
            m_ToolList.Add(n.Name)
            chkToolList.Items.Add(n.Name)
        Next

        'If check box is listed on the input file - check it
        Dim xl As Integer = 0
        ' The outer loop only sets how many passes run. Each pass removes at most one node and
        ' then leaves the inner For Each at once, because the Nodes collection has just changed
        ' under it. With one pass per key, every listed tool can still be removed.
        For Each k In m_ToolList
            For Each n As TreeNode In TreeView1.Nodes
                ' Each name in the file is matched together with a trailing pipe, e.g.
                ' filter_las...|unzip_files...| removes those two nodes and checks their two
                ' boxes.
                If m_ToolActive.Contains(n.Name & "|") Then
                    TreeView1.Nodes.Remove(n)
                    ' The removed node's key stays in chkToolList; checking its box there is how
                    ' an inactive tool is shown.
                    For xl = 0 To chkToolList.Items.Count - 1
                        If chkToolList.Items(xl) = n.Name Then
                            chkToolList.SetItemChecked(xl, True)
                        End If
                    Next
                    Exit For
                End If
            Next
        Next
    End Sub

End Class
