' Aligns a LAS/LAZ point cloud to two surveyed target points and produces a moved cloud plus a DEM
' raster. The user picks a folder and an input file, then enters two cloud points and the two
' matching target points. butGetFeatures_Click works out a unit scale, a rotation about the first
' cloud point and an XYZ offset. It then runs las2las.exe to scale, rotate, export to text and
' re-import, shifting each text row by the offset in between. It reads the new cloud's extent,
' runs a PDAL pipeline to build the raster, and copies both results with a log into a new results
' folder; butStats_Click repeats only the geometry so the numbers can be checked first.
Imports System.IO
Imports System.Globalization

Public Class frmQuickTranslate

    ''' <summary>
    ''' Fills txtFolder from the project-folder picker; if the picker asks to browse, a folder
    ''' dialog starting at the project root is shown instead, and a cancel in either dialog leaves
    ''' the text unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm As New frmProjectFolders
        frm.FillDirs(g_rootProjects + "\" + g_Project)
        frm.ShowDialog()
        If frm.Cancel = False Then
            If frm.Browse Then
                Dim fbd As New FolderBrowserDialog
                fbd.SelectedPath = g_rootProjects + "\" + g_Project
                If fbd.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                    txtFolder.Text = fbd.SelectedPath
                End If
                fbd.Dispose()
                fbd = Nothing
            Else
                txtFolder.Text = frm.TextBox1.Text
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the list on every drop-down, so edits to the preferences file show up without
    ''' reopening the form. Item 0 is always the placeholder, so SelectedIndex &lt; 1 elsewhere
    ''' means no real projection was chosen. Blank lines in the file are skipped.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As EventArgs) Handles cboProj4.DropDown
        Dim sFileName As String = g_rootData + "\common\preferences\proj4_defaults.txt"
        cboProj4.Items.Clear()
        cboProj4.Items.Add("Set projection only if needed... does not reproject")
        If File.Exists(sFileName) Then
            Dim sArr() As String = File.ReadAllLines(sFileName)
            For Each str As String In sArr
                If str.Trim <> "" Then
                    cboProj4.Items.Add(str)
                End If
            Next
        End If
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Lists only names ending in .laz or .las, in any letter case. If the folder does not exist,
    ''' the list is not cleared and keeps its earlier entries.
    ''' </summary>
    Private Sub cboInFile_DropDown(sender As Object, e As EventArgs) Handles cboInFile.DropDown
        If Directory.Exists(txtFolder.Text) Then
            cboInFile.Items.Clear()
            Dim sFs() As String = Directory.GetFiles(txtFolder.Text)
            For Each sF In sFs
                Dim sName As String
                Dim sPath As String
                GetFileName(sF, sName, sPath)
                If sName.ToLower.EndsWith(".laz") Or sName.ToLower.EndsWith(".las") Then
                    cboInFile.Items.Add(sName)
                End If
            Next
        End If
    End Sub

    Private Sub cboInFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInFile.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Main run: checks inputs, computes the transform, chains the external tools, then builds the
    ''' DEM. Any exception, such as CDbl on bad coordinate text, lands in the Catch, which shows the
    ''' message and resets the label and cursor.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click
        If txtFolder.Text = "" Then
            Return
        End If
        If cboInFile.Text = "" Then
            Return
        End If
        g_Form.Cursor = Cursors.WaitCursor
        Try

            Dim bOK As Boolean = True
            ' Drops the four-character extension and adds "_out". For example, C:\data with
            ' scan.laz gives C:\data\scan_out. The folder is emptied on every run.
            Dim sOutFolder As String = txtFolder.Text + "\" + cboInFile.Text.Substring(0, cboInFile.Text.Length - 4) + "_out"
            CreateFolder(sOutFolder)
            ClearFolder(sOutFolder)

            ' Converting a lat/long target needs a PROJ4 string, so a placeholder or empty
            ' selection stops the run here, before any tool is started.
            If chkIsLatLng1.Checked Or chkLatLng2.Checked Then
                If cboProj4.SelectedIndex < 1 Then
                    bOK = False
                End If
            End If

            If bOK = False Then
                g_Form.ShowMessage("Unable to processs. Check inputs.", False)
                Return
            End If

            ' Each preference line is expected to hold "label|proj4"; the part after the first "|"
            ' is the PROJ4 definition, and a line without "|" leaves it empty.
            Dim sPROJ4 As String = ""
            Dim sArr() As String = cboProj4.Text.Split("|")
            If sArr.Length > 1 Then
                sPROJ4 = sArr(1)
            End If

            ' Any unit text not matched below keeps a factor of 1, so the cloud is copied at its
            ' own scale. Each factor converts between the units named in its case label.
            Dim dScale As Double = 1

            Select Case cboUnits.Text.ToLower
                Case "meters to feet"
                    dScale = 3.280839895013123
                Case "meters to us feet"
                    dScale = 3.2808333333333333
                Case "feet to meters"
                    dScale = 0.3048
                Case "us feet to meters"
                    dScale = 0.30480060960121924
            End Select

            ' Cloud points are multiplied by dScale because the cloud itself is scaled first, so
            ' these points must be in the same units as the scaled cloud. Target points stay as
            ' typed, since they already give the wanted output frame.
            Dim cloud1 As New PNT2D
            Dim cloud2 As New PNT2D
            Dim target1 As New PNT2D
            Dim target2 As New PNT2D

            ' Input is "x,y,z"; any other count of comma parts leaves the point at its default
            ' values instead of raising an error.
            sArr = txtCloud1.Text.Split(",")
            If sArr.Length = 3 Then
                cloud1.X = CDbl(sArr(0)) * dScale
                cloud1.Y = CDbl(sArr(1)) * dScale
                cloud1.Z = CDbl(sArr(2)) * dScale

            End If

            sArr = txtCloud2.Text.Split(",")
            If sArr.Length = 3 Then
                cloud2.X = CDbl(sArr(0)) * dScale
                cloud2.Y = CDbl(sArr(1)) * dScale
                cloud2.Z = CDbl(sArr(2)) * dScale
            End If

            sArr = txtTarget1.Text.Split(",")
            If sArr.Length = 3 Then
                target1.X = CDbl(sArr(0))
                target1.Y = CDbl(sArr(1))
                target1.Z = CDbl(sArr(2))
            End If
            ' Replaces only X and Y with the projected values; the typed Z is kept as an
            ' elevation.
            If chkIsLatLng1.Checked Then
                Dim pnt As PNT2D = NAD83toPROJ4(target1.X, target1.Y, sPROJ4)
                target1.X = pnt.X
                target1.Y = pnt.Y
            End If

            sArr = txtTarget2.Text.Split(",")
            If sArr.Length = 3 Then
                target2.X = CDbl(sArr(0))
                target2.Y = CDbl(sArr(1))
                target2.Z = CDbl(sArr(2))
            End If
            If chkLatLng2.Checked Then
                Dim pnt As PNT2D = NAD83toPROJ4(target2.X, target2.Y, sPROJ4)
                target2.X = pnt.X
                target2.Y = pnt.Y
            End If

            'need to get rotation and translation/offset of target from cloud
            Dim dCloudDist As Double = GetDistance2(cloud1, cloud2)
            Dim dTargetDist As Double = GetDistance2(target1, target2)

            ' Shows the two point-to-point distances and height differences, so the user can
            ' compare them. Matching pairs should give close values when the units are right.
            TextBox3.Text = Format(dCloudDist, "0.0")
            TextBox4.Text = Format(dTargetDist, "0.0")

            TextBox1.Text = Format(cloud2.Z - cloud1.Z, "0.0")
            TextBox2.Text = Format(target2.Z - target1.Z, "0.0")

            ' The offset moves cloud1 onto target1. Rotation happens about cloud1, so cloud1 does
            ' not move during rotation, and adding this offset afterwards places it exactly on
            ' target1.
            Dim off As New PNT2D
            off.X = (target1.X - cloud1.X)
            off.Y = (target1.Y - cloud1.Y)
            Dim offZ As Double = (target1.Z - cloud1.Z)

            ' Moves target2 back by the same offset into the cloud's frame, so its direction from
            ' cloud1 can be compared with cloud2's direction from cloud1.
            Dim tran2 As New PNT2D
            tran2.X = target2.X - off.X
            tran2.Y = target2.Y - off.Y

            ' The value from GetAngle is treated as radians and turned into degrees. The sign is
            ' flipped for the -rotate_xy argument, while the text box shows the unflipped value.
            Dim dRot As Double = GetAngle(tran2.X, tran2.Y, cloud1.X, cloud1.Y, cloud2.X, cloud2.Y)
            dRot = (-1 * dRot * 180 / Math.PI)
            txtRotation.Text = Format(-1 * dRot, "0.00")

            ' Second check, after the geometry is shown: the input file must exist, the projection
            ' rule still holds, and both distances must be non-zero. Two coinciding points give no
            ' direction to rotate by.
            bOK = Directory.Exists(txtFolder.Text)
            If bOK Then
                bOK = File.Exists(txtFolder.Text + "\" + cboInFile.Text)
            End If

            If bOK Then
                If chkIsLatLng1.Checked Or chkLatLng2.Checked Then
                    If cboProj4.SelectedIndex < 1 Then
                        bOK = False
                    End If
                End If
            End If

            If bOK Then
                If dCloudDist = 0 Then
                    bOK = False
                End If
            End If

            If bOK Then
                If dTargetDist = 0 Then
                    bOK = False
                End If
            End If

            ' The cursor is reset before the message so the user is not left with a wait cursor,
            ' then set again for the long tool run.
            g_Form.Cursor = Cursors.Default
            If bOK = False Then
                g_Form.ShowMessage("Unable to processs. Check inputs.", False)
                Return
            End If
            g_Form.Cursor = Cursors.WaitCursor
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red


            ' The names are built from the lowercased input name. For example, Scan.LAS becomes
            ' scan_1.laz, then scan_1r.laz, scan_1r.txt, scan_qtrans.laz and scan_qtrans.tif. An
            ' input that ends in neither extension leaves sLaz1 empty.
            Dim sLaz1 As String = ""
            If cboInFile.Text.ToLower.EndsWith(".laz") Then
                sLaz1 = cboInFile.Text.ToLower.Replace(".laz", "_1.laz")
            ElseIf cboInFile.Text.ToLower.EndsWith(".las") Then
                sLaz1 = cboInFile.Text.ToLower.Replace(".las", "_1.laz")
            End If
            Dim p As New Process
            ' Step 1: scale X, Y and Z by the same factor. The invariant culture keeps "." as the
            ' decimal point on the command line whatever the system locale.
            Dim args As String = "-i """ + txtFolder.Text + "\" + cboInFile.Text + """ -scale_x " + dScale.ToString(CultureInfo.InvariantCulture) + " -scale_y " + dScale.ToString(CultureInfo.InvariantCulture) + " -scale_z " + dScale.ToString(CultureInfo.InvariantCulture) + " -o """ + sOutFolder + "\" + sLaz1 + """"
            p.StartInfo.Arguments = args
            p.StartInfo.FileName = Application.StartupPath + "\potree\las2las.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()

            Dim sLaz2 As String = ""
            sLaz2 = sLaz1.Replace("_1.laz", "_1r.laz")
            ' Step 2: rotate the scaled cloud by dRot degrees about the scaled cloud1 point. Each
            ' step waits for the tool to exit, because the next step reads the file it writes.
            args = "-i """ + sOutFolder + "\" + sLaz1 + """ -rotate_xy " + dRot.ToString(CultureInfo.InvariantCulture) + " " + cloud1.X.ToString(CultureInfo.InvariantCulture) + " " + cloud1.Y.ToString(CultureInfo.InvariantCulture) + " -o """ + sOutFolder + "\" + sLaz2 + """"
            p.StartInfo.Arguments = args
            p.StartInfo.FileName = Application.StartupPath + "\potree\las2las.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()


            Dim sTxt As String = ""
            sTxt = sLaz2.Replace("_1r.laz", "_1r.txt")

            ' Step 3: export each point as a text row with the fields x y z t a R G B i. The
            ' offset can then be added in code, because the tool is only given scale and rotation
            ' here.
            args = "-i """ + sOutFolder + "\" + sLaz2 + """ -oparse xyztaRGBi -o """ + sOutFolder + "\" + sTxt + """"
            p.StartInfo.Arguments = args
            p.StartInfo.FileName = Application.StartupPath + "\potree\las2las.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()


            'now write new file
            Dim lines = File.ReadLines(sOutFolder + "\" + sTxt)
            ' The shifted rows go to xyzta_1.txt. The writer is closed before step 4 reads that
            ' file, so every buffered row reaches the file first.
            Dim SR As TextWriter = New StreamWriter(sOutFolder + "\" + "xyzta_1.txt")
            For Each line As String In lines
                Dim sArr2() As String = line.Split(" ")
                ' The first three fields are shifted by the offset; the other six are copied as
                ' they are, so each row must have at least nine space-separated fields.
                Dim sOutLine As String = (Val(sArr2(0)) + off.X).ToString(CultureInfo.InvariantCulture) + " " + (Val(sArr2(1)) + off.Y).ToString(CultureInfo.InvariantCulture) + " " + (Val(sArr2(2)) + offZ).ToString(CultureInfo.InvariantCulture) + " " + sArr2(3) + " " + sArr2(4) + " " + sArr2(5) + " " + sArr2(6) + " " + sArr2(7) + " " + sArr2(8)
                SR.WriteLine(sOutLine)
            Next

            p.Close()
            p.Dispose()
            p = Nothing

            p = New Process
            SR.Close()
            SR.Dispose()
            SR = Nothing

            Dim sLaz3 As String = ""
            ' Step 4: read the shifted text back in with the same field layout to make the final
            ' cloud.
            sLaz3 = sLaz2.Replace("_1r.laz", "_qtrans.laz")
            args = "-i """ + sOutFolder + "\xyzta_1.txt"" -iparse xyztaRGBi -o """ + sOutFolder + "\" + sLaz3 + """"
            p.StartInfo.Arguments = args
            p.StartInfo.FileName = Application.StartupPath + "\potree\las2las.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()

            p.Dispose()
            p = Nothing

            'get extent of new cloud
            Dim sHead As String = ReadLASHeader(sOutFolder + "\" + sLaz3, False)
            ' The header text of the new cloud gives its extent. Only the lines starting with "min
            ' x y z:" and "max x y z:" are used, and only their X and Y values.
            sArr = sHead.Split(vbCrLf)
            Dim extMin As New PNT2D
            Dim extMax As New PNT2D
            For Each s In sArr
                If s.ToLower.Trim.StartsWith("min x y z:") Then
                    Dim sA2() As String = s.Split(":")
                    Dim sA3() As String = sA2(1).Trim.Split(" ")
                    extMin.X = Val(sA3(0))
                    extMin.Y = Val(sA3(1))
                End If
                If s.ToLower.Trim.StartsWith("max x y z:") Then
                    Dim sA2() As String = s.Split(":")
                    Dim sA3() As String = sA2(1).Trim.Split(" ")
                    extMax.X = Val(sA3(0))
                    extMax.Y = Val(sA3(1))
                End If
            Next

            ' Writes the bounds as ([minX,maxX],[minY,maxY]) for the <BOUNDS> placeholder in the
            ' template.
            Dim sWKT_EXT As String = "([" + extMin.X.ToString(CultureInfo.InvariantCulture) + "," + extMax.X.ToString(CultureInfo.InvariantCulture) + "],[" + extMin.Y.ToString(CultureInfo.InvariantCulture) + "," + extMax.Y.ToString(CultureInfo.InvariantCulture) + "])"

            Dim dx, dy As Double
            dx = extMax.X - extMin.X
            dy = extMax.Y - extMin.Y
            ' The cell size gives about 5000 cells along the longer side. For example, a 10000 by
            ' 4000 extent gives dx = 2 and dy = 0.8, so the resolution is "2.00". The starting
            ' value of 10 is always replaced.
            Dim dRes As Double = 10
            dx = dx / 5000
            dy = dy / 5000
            If dx > dy Then
                dRes = dx
            Else
                dRes = dy
            End If
            Dim sRes As String = dRes.ToString("0.00", CultureInfo.InvariantCulture)
            ' Fills the pdal_dem resource template: input cloud, output raster named like the
            ' cloud with .tif, resolution, no-data value and output type.
            Dim sJson As String = My.Resources.pdal_dem
            sJson = sJson.Replace("<BOUNDS>", sWKT_EXT)
            sJson = sJson.Replace("<LAS>", sOutFolder + "\" + sLaz3)
            sJson = sJson.Replace("<DEM>", sOutFolder + "\" + sLaz3.ToLower.Replace(".laz", ".tif"))
            sJson = sJson.Replace("<RESOLUTION>", sRes)
            sJson = sJson.Replace("<NODATA>", CStr(0.0))
            sJson = sJson.Replace("<OUTPUT_TYPE>", "all")
            ' Turns every backslash in the finished JSON into a forward slash, which includes all
            ' the Windows paths put in above.
            sJson = sJson.Replace("\", "/")
            IO.File.WriteAllText(sOutFolder + "\pipeline.json", sJson)

            p = New Process
            ' PDAL is found through g_PDALPath, while las2las is found next to the application
            ' under the potree folder.
            p.StartInfo.FileName = g_PDALPath + "\pdal.exe"
            p.StartInfo.Arguments = " pipeline " + """" + sOutFolder + "\pipeline.json"""
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
            p.Dispose()
            p = Nothing


            'have cloud and dem

            Dim sResFol As String = sOutFolder + "\res" + DateTime.Now.Ticks.ToString

            ' The tick count makes a new subfolder on each run, so earlier results are not
            ' overwritten.
            CreateFolder(sResFol)

            ' Only the final raster and cloud are copied; the in-between files stay in the _out
            ' folder.
            IO.File.Copy(sOutFolder + "\" + sLaz3.ToLower.Replace(".laz", ".tif"), sResFol + "\" + sLaz3.ToLower.Replace(".laz", ".tif"), True)
            IO.File.Copy(sOutFolder + "\" + sLaz3, sResFol + "\" + sLaz3, True)

            'write txt file about what was done, including the date, project, PROJ4, units, cloud/target coords, resolution
            Dim sTxt2 As String = ""
            ' The log holds the date, project, projection line, unit choice, the four typed points
            ' as entered, and the resolution, one per line.
            sTxt2 += DateTime.Now.ToLongDateString + vbCrLf
            sTxt2 += g_Project + vbCrLf
            sTxt2 += cboProj4.Text + vbCrLf
            sTxt2 += cboUnits.Text + vbCrLf
            sTxt2 += txtCloud1.Text + vbCrLf
            sTxt2 += txtCloud2.Text + vbCrLf
            sTxt2 += txtTarget1.Text + vbCrLf
            sTxt2 += txtTarget2.Text + vbCrLf
            sTxt2 += dRes.ToString + vbCrLf
            IO.File.WriteAllText(sResFol + "\transform.txt", sTxt2)

        Catch ex As Exception
            g_Form.ShowMessage("Error: " + ex.Message, False)
        End Try

        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same steps as the main run up to the rotation, without the checks or tools, so the user can
    ''' see the distances, height differences and angle first. It still creates and empties the _out
    ''' folder.
    ''' </summary>
    Private Sub butStats_Click(sender As Object, e As EventArgs) Handles butStats.Click
        g_Form.Cursor = Cursors.WaitCursor
        Try

            Dim sOutFolder As String = txtFolder.Text + "\" + cboInFile.Text.Substring(0, cboInFile.Text.Length - 4) + "_out"
            CreateFolder(sOutFolder)
            ClearFolder(sOutFolder)


            Dim sPROJ4 As String = ""
            Dim sArr() As String = cboProj4.Text.Split("|")
            If sArr.Length > 1 Then
                sPROJ4 = sArr(1)
            End If

            Dim dScale As Double = 1

            Select Case cboUnits.Text.ToLower
                Case "meters to feet"
                    dScale = 3.280839895013123
                Case "meters to us feet"
                    dScale = 3.2808333333333333
                Case "feet to meters"
                    dScale = 0.3048
                Case "us feet to meters"
                    dScale = 0.30480060960121924
            End Select

            Dim cloud1 As New PNT2D
            Dim cloud2 As New PNT2D
            Dim target1 As New PNT2D
            Dim target2 As New PNT2D

            sArr = txtCloud1.Text.Split(",")
            If sArr.Length = 3 Then
                cloud1.X = CDbl(sArr(0)) * dScale
                cloud1.Y = CDbl(sArr(1)) * dScale
                cloud1.Z = CDbl(sArr(2)) * dScale

            End If

            sArr = txtCloud2.Text.Split(",")
            If sArr.Length = 3 Then
                cloud2.X = CDbl(sArr(0)) * dScale
                cloud2.Y = CDbl(sArr(1)) * dScale
                cloud2.Z = CDbl(sArr(2)) * dScale
            End If

            sArr = txtTarget1.Text.Split(",")
            If sArr.Length = 3 Then
                target1.X = CDbl(sArr(0))
                target1.Y = CDbl(sArr(1))
                target1.Z = CDbl(sArr(2))
            End If
            If chkIsLatLng1.Checked Then
                Dim pnt As PNT2D = NAD83toPROJ4(target1.X, target1.Y, sPROJ4)
                target1.X = pnt.X
                target1.Y = pnt.Y
            End If

            sArr = txtTarget2.Text.Split(",")
            If sArr.Length = 3 Then
                target2.X = CDbl(sArr(0))
                target2.Y = CDbl(sArr(1))
                target2.Z = CDbl(sArr(2))
            End If
            If chkLatLng2.Checked Then
                Dim pnt As PNT2D = NAD83toPROJ4(target2.X, target2.Y, sPROJ4)
                target2.X = pnt.X
                target2.Y = pnt.Y
            End If

            'need to get rotation and translation/offset of target from cloud
            Dim dCloudDist As Double = GetDistance2(cloud1, cloud2)
            Dim dTargetDist As Double = GetDistance2(target1, target2)

            TextBox3.Text = Format(dCloudDist, "0.0")
            TextBox4.Text = Format(dTargetDist, "0.0")

            TextBox1.Text = Format(cloud2.Z - cloud1.Z, "0.0")
            TextBox2.Text = Format(target2.Z - target1.Z, "0.0")

            Dim off As New PNT2D
            off.X = (target1.X - cloud1.X)
            off.Y = (target1.Y - cloud1.Y)
            Dim offZ As Double = (target1.Z - cloud1.Z)

            Dim tran2 As New PNT2D
            tran2.X = target2.X - off.X
            tran2.Y = target2.Y - off.Y

            Dim dRot As Double = GetAngle(tran2.X, tran2.Y, cloud1.X, cloud1.Y, cloud2.X, cloud2.Y)
            dRot = (-1 * dRot * 180 / Math.PI)
            txtRotation.Text = Format(-1 * dRot, "0.00")

        Catch ex As Exception
            g_Form.ShowMessage("Error: " + ex.Message, False)
        End Try

        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects the first unit option at start, so cboUnits is never empty when the scale factor is
    ''' read.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cboUnits.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Without the professional license, Panel1 is disabled, which blocks the form's controls in
    ''' it, and a message is shown.
    ''' </summary>
    Private Sub frmQuickTranslate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If g_3DLicense <> "professional" Then
            Panel1.Enabled = False
            g_Form.ShowMessage("Tools requires Professional Publisher license.", False)
        End If
    End Sub
End Class
