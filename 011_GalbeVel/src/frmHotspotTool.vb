' Ties a raster image in the project's hotspot folder to map coordinates and to a table of photos
' stored beside it. Picking an image in cboInFile reads its size and a sidecar .ini with insertion
' point and scale. It then places the image in the g_3857 projection with its top-left corner at
' the insertion point, converts both corners with PROJ4toNAD83, rewrites the .ini, and loads or
' builds the photo table from a sidecar .xml. butGetFeatures hands the corners, scale and table to
' frmImageHotspot, takes back the edited table and scale, recalculates the box and saves the .xml.
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports System.Xml
Imports System.Xml.Linq
Imports ExifLib
Imports System.ComponentModel
Imports System.IO
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data
Imports System.Drawing

Public Class frmHotspotTool
    ''' <summary>
    ''' Image corners in g_3857 units (m_webpt*) and after PROJ4toNAD83 (m_geopt*), plus the scale
    ''' they came from; written by cboInFile_TextChanged and CalcBox, read by butGetFeatures_Click.
    ''' </summary>
    Private m_webpt1 As PNT2D
    Private m_webpt2 As PNT2D
    Private m_geopt1 As PNT2D
    Private m_geopt2 As PNT2D
    Private m_SF As Double

    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click

        Dim strIn As String = Me.txtFolder.Text & "\" & cboInFile.Text
        ' Image.FromFile keeps the file locked until img.Dispose at the end of this handler.
        Dim img As Image = Image.FromFile(strIn)

        ' For example, with "Site.PNG" and m_type ".png" the name lowers to "site.png", so this
        ' gives "<folder>\images-site".
        Dim strImages As String = txtFolder.Text & "\images-" & cboInFile.Text.ToLower.Replace(m_type, "")

        Dim m_gForm As New frmImageHotspot

        With m_gForm
            .Data = m_Data
            .ScaleFactor = m_SF
            .WebPt1 = m_webpt1
            .WebPt2 = m_webpt2
            .GeoPt1 = m_geopt1
            .GeoPt2 = m_geopt2
            .PictureBox1.Image = img
            .ImgPath = strImages

            ' Modal, so the lines below run only after the dialog closes, and m_Data is replaced
            ' by whatever table the dialog returns.
            .ShowDialog()

            m_Data = .Data
            m_SF = .ScaleFactor

            Me.txtScaleFactor.Text = m_SF.ToString

            ' CalcBox reads the scale just written to txtScaleFactor, so the box and .ini follow
            ' the scale set in the dialog.
            CalcBox()

            ' Clearing the source first makes the grid drop its old binding before it is bound to
            ' the returned table.
            Me.DataGridView1.DataSource = Nothing
            Me.DataGridView1.DataSource = m_Data.Tables(0)

            ' WriteSchema stores the column definitions so the ReadSchema load in
            ' cboInFile_TextChanged rebuilds the same table.
            m_Data.WriteXml(Me.txtFolder.Text & "\" & cboInFile.Text & ".xml", XmlWriteMode.WriteSchema)

            .Dispose()
        End With

        m_gForm = Nothing
        img.Dispose()

    End Sub

    ''' <summary>
    ''' Recomputes corners and the .ini from txtScaleFactor, with the insertion point fixed at 0,0
    ''' rather than read from the .ini.
    ''' </summary>
    Private Sub CalcBox()
        Dim strIn As String = Me.txtFolder.Text & "\" & cboInFile.Text

        Dim strImages As String = txtFolder.Text & "\images-" & cboInFile.Text.ToLower.Replace(m_type, "")
        CreateFolder(strImages)
        If cboInFile.Text.ToLower.EndsWith(".png") Then
            m_type = ".png"
        ElseIf cboInFile.Text.ToLower.EndsWith(".jpg") Then
            m_type = ".jpg"
        End If

        Dim img As Image = Image.FromFile(strIn)
        Me.txtImageSize.Text = img.Width & "," & img.Height

        Dim scalefactor As String = Me.txtScaleFactor.Text
        Dim _insertionpt As String = "0,0"
        Dim _box As String = "0,0,0,0"
        Dim _size As String = ""
        _size = Me.txtImageSize.Text

        ' Val yields 0 for text that does not start with a number, which collapses the box to a
        ' single point.
        Dim sf As Double = Val(scalefactor)
        Dim pt() As String = _insertionpt.Split(",")
        Dim x As Double = Val(pt(0))
        Dim y As Double = Val(pt(1))

        ' assume no rotation
        Dim pnt1 As PNT2D
        ' The insertion point is the top-left corner and y grows upward, e.g. a 1000x800 image at
        ' scale 2 gives pnt1 (0,-1600) and pnt2 (2000,0).
        pnt1.X = x
        pnt1.Y = y - (img.Height * sf)
        Dim pnt2 As PNT2D
        pnt2.X = x + (img.Width * sf)
        pnt2.Y = y

        Dim proj4 As String = g_3857

        Dim geopt1 As PNT2D = PROJ4toNAD83(pnt1.X, pnt1.Y, proj4)
        Dim geopt2 As PNT2D = PROJ4toNAD83(pnt2.X, pnt2.Y, proj4)
        ' Box text is x1,y1,x2,y2 of the converted lower-left then upper-right corners.
        _box = geopt1.X.ToString & "," & geopt1.Y.ToString & "," & geopt2.X.ToString & "," & geopt2.Y.ToString
        Me.txtBox.Text = _box

        Me.txtBox.Text = _box

        Me.txtInsertionPoint.Text = x.ToString & "," & y.ToString
        Me.txtScaleFactor.Text = scalefactor

        m_webpt1 = pnt1
        m_webpt2 = pnt2
        m_geopt1 = geopt1
        m_geopt2 = geopt2
        m_SF = sf

        ' define hotspot.ini
        Dim _str As String = My.Resources.hotspot_ini
        ' The resource template's placeholders are filled and the whole .ini is rewritten on every
        ' call.
        _str = _str.Replace("<SCALE>", scalefactor)
        _str = _str.Replace("<BOX>", _box)
        _str = _str.Replace("<INSERT>", Me.txtInsertionPoint.Text)
        _str = _str.Replace("<SIZE>", img.Width.ToString & "," & img.Height.ToString)
        IO.File.WriteAllText(strIn & ".ini", _str)
        img.Dispose()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub


    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' The working folder is fixed per project and created up front so the drop-down and file
        ' writes have a place to work.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\hotspot"
        CreateFolder(txtFolder.Text)

    End Sub


    Private Sub cboInFile_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInFile.DropDown

        ' The list is rebuilt each time it opens, so new files show up; only top-level names
        ' ending in .png or .jpg are offered, whatever their case.
        If System.IO.Directory.Exists(Me.txtFolder.Text) Then
            cboInFile.Items.Clear()
            Dim m_files() As String = System.IO.Directory.GetFiles(Me.txtFolder.Text)

            For Each f As String In m_files
                Dim name As String = ""
                Dim path As String = ""
                GetFileName(f, name, path)
                If name.ToLower.EndsWith(".png") Or name.ToLower.EndsWith(".jpg") Then
                    cboInFile.Items.Add(name)
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Nothing until an image is picked; afterwards it holds one table whose rows are the photos in
    ''' the image's folder.
    ''' </summary>
    Dim m_Data As DataSet = Nothing

    ''' <summary>
    ''' The extension stripped from the picked name to form the images-&lt;name&gt; folder.
    ''' </summary>
    Dim m_type As String = ".png"
    Private Sub cboInFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInFile.TextChanged

        Dim strIn As String = Me.txtFolder.Text & "\" & cboInFile.Text

        If cboInFile.Text.ToLower.EndsWith(".png") Then
            m_type = ".png"
        ElseIf cboInFile.Text.ToLower.EndsWith(".jpg") Then
            m_type = ".jpg"
        End If
        Dim strImages As String = txtFolder.Text & "\images-" & cboInFile.Text.ToLower.Replace(m_type, "")
        CreateFolder(strImages)

        Dim img As Image = Image.FromFile(strIn)
        Me.txtImageSize.Text = img.Width & "," & img.Height

        Dim scalefactor As String = "1"
        Dim _insertionpt As String = "0,0"
        Dim _box As String = "0,0,0,0"
        Dim _size As String = ""
        _size = Me.txtImageSize.Text

        ' Without an .ini the defaults apply: scale 1 and insertion point 0,0.
        If System.IO.File.Exists(strIn & ".ini") Then
            _insertionpt = ReadINI(strIn & ".ini", "[INSERT]")
            _box = ReadINI(strIn & ".ini", "[BOX]")
            _size = ReadINI(strIn & ".ini", "[SIZE]")
            scalefactor = ReadINI(strIn & ".ini", "[SCALE]")
        End If
        Dim sf As Double = Val(scalefactor)

        ' The insertion text must contain a comma, otherwise pt(1) is out of range.
        Dim pt() As String = _insertionpt.Split(",")
        Dim x As Double = Val(pt(0))
        Dim y As Double = Val(pt(1))

        ' assume no rotation
        Dim pnt1 As PNT2D
        pnt1.X = x
        pnt1.Y = y - (img.Height * sf)
        Dim pnt2 As PNT2D
        pnt2.X = x + (img.Width * sf)
        pnt2.Y = y

        Dim proj4 As String = g_3857

        Dim geopt1 As PNT2D = PROJ4toNAD83(pnt1.X, pnt1.Y, proj4)
        Dim geopt2 As PNT2D = PROJ4toNAD83(pnt2.X, pnt2.Y, proj4)
        ' Any BOX read from the .ini is replaced by the recomputed one, so that key is only ever
        ' output.
        _box = geopt1.X.ToString & "," & geopt1.Y.ToString & "," & geopt2.X.ToString & "," & geopt2.Y.ToString
        Me.txtBox.Text = _box

        Me.txtInsertionPoint.Text = x.ToString & "," & y.ToString
        Me.txtScaleFactor.Text = scalefactor

        m_webpt1 = pnt1
        m_webpt2 = pnt2
        m_geopt1 = geopt1
        m_geopt2 = geopt2
        m_SF = sf

        ' define hotspot.ini
        Dim _str As String = My.Resources.hotspot_ini
        _str = _str.Replace("<SCALE>", scalefactor)
        _str = _str.Replace("<BOX>", _box)
        _str = _str.Replace("<INSERT>", Me.txtInsertionPoint.Text)
        _str = _str.Replace("<SIZE>", img.Width.ToString & "," & img.Height.ToString)
        IO.File.WriteAllText(strIn & ".ini", _str)

        ' Enabled only after the m_ corner fields and scale are set, since the dialog relies on
        ' them.
        butGetFeatures.Enabled = True

        img.Dispose()
        img = Nothing

        ' An existing .xml wins, keeping earlier edits and the _medialink GUIDs; the folder is
        ' scanned only on first use.
        If System.IO.File.Exists(Me.txtFolder.Text & "\" & cboInFile.Text & ".xml") Then
            Me.m_Data = New System.Data.DataSet
            m_Data.ReadXml(Me.txtFolder.Text & "\" & cboInFile.Text & ".xml", XmlReadMode.ReadSchema)
        Else
            ' find all unique hotspots if not loaded.
            m_Data = New DataSet
            Dim nRow As System.Data.DataRow

            Dim dt As System.Data.DataTable = m_Data.Tables.Add

            ' Columns are added without a type, so every value is stored as a string.
            dt.Columns.Add("image")
            dt.Columns.Add("exclude")
            dt.Columns.Add("location")
            dt.Columns.Add("desc")
            dt.Columns.Add("folder")
            dt.Columns.Add("_medialink")

            dt.Columns.Add("x")
            dt.Columns.Add("y")


            ' get JPG files in images - strImages - location
            Dim m_files() As String = System.IO.Directory.GetFiles(strImages)
            ' One row per .jpg or .jpeg in the images folder, each with a fresh GUID; location,
            ' desc, x and y start empty.
            For Each f As String In m_files
                If f.ToLower.EndsWith(".jpg") Or f.ToLower.EndsWith(".jpeg") Then
                    nRow = dt.Rows.Add
                    nRow("_medialink") = System.Guid.NewGuid.ToString

                    Dim name As String = ""
                    Dim path As String = ""
                    GetFileName(f, name, path)
                    nRow("image") = name

                    nRow("folder") = "images-" & cboInFile.Text.ToLower.Replace(m_type, "")
                    nRow("exclude") = "no"
                End If
            Next f

            ' Saved right away so later picks reload these rows and GUIDs instead of generating
            ' new ones.
            m_Data.WriteXml(Me.txtFolder.Text & "\" & cboInFile.Text & ".xml", XmlWriteMode.WriteSchema)
        End If

        Me.DataGridView1.DataSource = m_Data.Tables(0)

    End Sub

    Private Sub cboInFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInFile.SelectedIndexChanged
        ' Mono raises no TextChanged when the pick of a drop-down list changes: the pick loads the image the same way.
        cboInFile_TextChanged(sender, e)
    End Sub

    Private Sub tlStripViewImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlStripViewImage.Click
        ' Uses the m_type left by the last image pick to find that image's photo folder.
        Dim strImages As String = txtFolder.Text & "\images-" & cboInFile.Text.ToLower.Replace(m_type, "")
        If Me.DataGridView1.CurrentRow IsNot Nothing Then
            Dim s As DataGridViewRow = Me.DataGridView1.CurrentRow
            Dim name As String = ""
            Dim path As String = ""
            GetFileName(g_rootProjects, name, path)

            ' The selected row's image name is joined to the photo folder to open that photo.
            OpenGSViewer(strImages & "\" & s.Cells("image").Value)
        End If
    End Sub

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick

    End Sub
End Class
