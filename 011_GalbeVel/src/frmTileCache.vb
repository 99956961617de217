' Converts checked photos and documents into XYZ map tile sets for the current project. Button2
' fills ListView1 with the .jpg, .png and .pdf files of the chosen folder and keeps each full path
' in the item's Name. For each checked item, butGetFeatures turns a JPEG with orientation value 6
' upright, converts the file to a GeoTIFF with gdal_translate, and tiles it with a node tool run
' in the gscli folder. The tiles then move into the project's xyz_tiles folder. Each external
' process is awaited before the next step, so items run one at a time on the UI thread.
Imports System.IO
Imports System.Windows.Forms
Imports GalbeVel.modFeaturestoPointCloud


Friend Class frmTileCache

    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click

        Dim inFileName As String
        Dim outFileName As String
        Dim sCmd As String
        Dim iPhotoOrientation As UInt16 = 0
        Dim theImage As Drawing.Image
        Dim newImage As String
        Dim l_photoFile As String

        ' Clears tiles left in the gscli working folder by an earlier run, so the first item's
        ' move does not carry them along.
        If System.IO.Directory.Exists(g_rootFolder & "\programs\gscli\tiles") Then
            My.Computer.FileSystem.DeleteDirectory(g_rootFolder & "\programs\gscli\tiles", FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        Dim l_FwToolFullPath = g_PDALPath & "\gdal_translate.exe"


        ' DoEvents lets the cursor and label repaint before the loop blocks the UI thread until
        ' every checked item is done.
        g_Form.Cursor = Cursors.WaitCursor
        Me.labRunning.Text = "Running..."
        Me.labRunning.ForeColor = Color.Red
        Application.DoEvents()

        ' The item's Name holds the full path set by Button2_Click, while the displayed text is
        ' only the file name.
        For Each t_item As ListViewItem In Me.ListView1.CheckedItems
            l_photoFile = t_item.Name
            If (l_photoFile.ToLower.EndsWith(".jpg")) Then
                iPhotoOrientation = GetPhotoOrientation(l_photoFile)

                ' For orientation 6 the pixels turn 90 degrees clockwise and are saved beside the
                ' original: C:\p\a.JPG becomes C:\p\a-rotated.jpg, because the text compare
                ' ignores case. If the save throws, the unrotated original is used instead.
                If iPhotoOrientation = 6 Then
                    theImage = Drawing.Image.FromFile(l_photoFile.Replace("\", IO.Path.DirectorySeparatorChar))
                    theImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    newImage = Replace(l_photoFile, ".jpg", "-rotated.jpg", Compare:=CompareMethod.Text)
                    Try
                        theImage.Save(newImage.Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
                    Catch ex As Exception
                        newImage = l_photoFile
                    End Try
                    theImage.Dispose()
                    theImage = Nothing
                    GC.Collect()
                    l_photoFile = newImage
                End If
            End If

            inFileName = l_photoFile
            ' A .tif input gets _1 added so it is not overwritten, and the other types become
            ' .tif. For example, a-rotated.jpg gives a-rotated.tif and b.png gives b.tif. Replace
            ' changes every match in the whole path, folder names included.
            outFileName = Replace(l_photoFile, ".tif", "_1.tif", Compare:=CompareMethod.Text)
            outFileName = Replace(outFileName, ".jpg", ".tif", Compare:=CompareMethod.Text)
            outFileName = Replace(outFileName, ".png", ".tif", Compare:=CompareMethod.Text)
            outFileName = Replace(outFileName, ".pdf", ".tif", Compare:=CompareMethod.Text)
            Dim theProcess As New Process

            theProcess.StartInfo.FileName = l_FwToolFullPath

            sCmd = ""


            If (sCmd <> "") Then
            Else
                ' Writes a GeoTIFF tagged with EPSG:3857, Web Mercator, and quotes both paths so
                ' spaces survive.
                theProcess.StartInfo.Arguments = " -of GTIFF -a_srs EPSG:3857 """ & inFileName & """ """ & outFileName & """ "
            End If

            theProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            theProcess.Start()

            ' Waiting here makes sure the TIFF exists before tiling starts.
            theProcess.WaitForExit()
            theProcess.Dispose()
            theProcess = Nothing
            ' The new GeoTIFF becomes the tiler's input, and its file name later names the
            ' destination folder.
            inFileName = outFileName

            Dim theName As String
            Dim thePath As String

            GetFileName(inFileName, theName, thePath)

            inFileName = inFileName.Replace("\", "/")

            ' The folder is recreated on each pass because the move at the end of the previous
            ' pass takes it away.
            CreateFolder(g_rootFolder & "\programs\gscli\tiles")

            Dim theTileProcess As New Process
            theTileProcess.StartInfo.WorkingDirectory = g_rootFolder & "\programs\gscli"
            ' The minimum zoom is 10, or the maximum when that is lower. The maximum comes from NumericUpDown1, which allows
            ' 0 to 22 and defaults to 18.
            theTileProcess.StartInfo.Arguments = "copy """ & inFileName & """ ./tiles --minzoom=" & Math.Min(10D, NumericUpDown1.Value).ToString & " --maxzoom=" & NumericUpDown1.Value.ToString
            theTileProcess.StartInfo.FileName = "node.exe"
            theTileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            theTileProcess.Start()

            theTileProcess.WaitForExit()
            theTileProcess.Dispose()
            theTileProcess = Nothing

            ' The tiles land in xyz_tiles\<lowercased name without .tif>, so a-rotated.tif gives
            ' xyz_tiles\a-rotated. Overwrite True merges them into an existing folder of that
            ' name.
            My.Computer.FileSystem.MoveDirectory(g_rootFolder & "\programs\gscli\tiles", g_rootProjects & "\" & g_Project & "\xyz_tiles\" & theName.ToLower.Replace(".tif", ""), True)
            GC.Collect()
        Next

        Me.labRunning.Text = "Waiting..."
        Me.labRunning.ForeColor = Color.Black
        g_Form.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Refills the list with the .tif names in the project's xyz_tiles folder each time it opens.
    ''' Any error, such as a missing folder, is swallowed and leaves the list empty.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As EventArgs) Handles cboXML.DropDown
        cboXML.Items.Clear()
        Try
            Dim sFolder = g_rootProjects & "\" & g_Project & "\xyz_tiles"
            Dim aFiles() = System.IO.Directory.GetFiles(sFolder, "*.tif")
            For Each xfile In aFiles
                Dim theName As String
                Dim thePath As String
                GetFileName(xfile, theName, thePath)
                cboXML.Items.Add(theName)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboXML_Layout(sender As Object, e As LayoutEventArgs) Handles cboXML.Layout

    End Sub

    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Lists only .jpg, .png and .pdf files from txtFolder, matched on the lowercased extension, so
    ''' butGetFeatures sees only those types. A missing folder leaves the list empty.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.ListView1.Items.Clear()
        If Not System.IO.Directory.Exists(Me.txtFolder.Text) Then Exit Sub
        Dim aFiles() = System.IO.Directory.GetFiles(Me.txtFolder.Text)
        For Each xfile As String In aFiles
            Dim theInfo As New System.IO.FileInfo(xfile)

            Select Case theInfo.Extension.ToLower
                Case ".jpg", ".png", ".pdf"
                    Dim theName As String
                    Dim thePath As String
                    GetFileName(xfile, theName, thePath)
                    Dim toi As ListViewItem = Me.ListView1.Items.Add(theName)
                    toi.Name = xfile
                Case Else

            End Select


        Next
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtFolder.Text = g_rootProjects & "\" & g_Project & "\xyz_tiles"
        CreateFolder(Me.txtFolder.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub
End Class
