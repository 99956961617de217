' Shows the LAS/LAZ files in a source folder with details read from each file's header, and lets
' the user pick one file and a PROJ4 string before confirming or cancelling. The caller sets
' Source before the form is first activated and reads Cancel after the form closes. The folder
' scan runs in the Activated handler, and m_IsActivated limits it to one successful run. The PROJ4
' choices are reloaded from a preferences text file each time the combo box opens.
Imports System.IO


Public Class frmRePublish

    ''' <summary>
    ''' Starts as True, so any close other than through Button2 is reported to the caller as a
    ''' cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Private m_Source As String = ""

    Friend WriteOnly Property Source As String
        Set(ByVal value As String)
            ' Read only by the Activated handler, so it must be assigned before the form is first
            ' shown.
            m_Source = value
        End Set
    End Property

    Friend ReadOnly Property Cancel As Boolean
        Get
            Return m_Cancel
        End Get
    End Property


    Private Sub cboProj4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown

        ' Each non-blank line of this file becomes one choice. The list is rebuilt on every
        ' drop-down, so edits to the file appear without reopening the form. If the file is
        ' missing, the list stays empty.
        Dim proj4_Path As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        Dim proj4_Array As String()
        Dim proj4_Str As String

        cboProj4.Items.Clear()

        If System.IO.File.Exists(proj4_Path) = True Then

            proj4_Array = System.IO.File.ReadAllLines(proj4_Path)
            For Each proj4_Str In proj4_Array
                If proj4_Str.Trim <> "" Then
                    cboProj4.Items.Add(proj4_Str)
                End If
            Next

        End If

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private m_IsActivated As Boolean = False

    Private Sub frmRePublish_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires each time the form regains focus, so this flag keeps the header scan
        ' from running more than once. It is set only after a full scan, so a missing folder is
        ' checked again on the next activation.
        If m_IsActivated Then Return

        Dim File_Array As String()
        Dim File_Name As String = Nothing
        Dim File_Ext As String = Nothing

        Me.Cursor = Cursors.WaitCursor
        Me.ListView1.Items.Clear()

        If IO.Directory.Exists(m_Source) = False Then
            Me.Cursor = Cursors.Default
            Return
        End If

        File_Array = IO.Directory.GetFiles(m_Source)

        Dim File_Path As String
        Dim aryStr_Info As String()
        Dim aryStr_Name As String()
        Dim lvwItem As System.Windows.Forms.ListViewItem

        For Each File_Path In File_Array

            Me.Cursor = Cursors.WaitCursor

            ' Lowercasing makes the match case-insensitive, so "SCAN.LAZ" is listed as well.
            If File_Path.ToLower.EndsWith(".las") Or File_Path.ToLower.EndsWith(".laz") Then

                'Read File version
                Dim pointStr As String = modFeaturestoPointCloud.ReadLASHeader(File_Path)
                Dim aryStr_Txt As String()

                Dim bFileVer As String = ""
                Dim bCount As String = ""
                Dim bMin As String = ""
                Dim bMax As String = ""

                ' Removing LF turns CRLF line ends into single CR characters, so the split on CR
                ' yields one header line per element.
                pointStr = pointStr.Replace(vbLf, "")
                aryStr_Txt = pointStr.Split(CChar(vbCr))

                For Each IdxStr As String In aryStr_Txt

                    Dim lowerStr As String = IdxStr.ToLower.Trim
                    ' Lines are lowercased before the split, so the labels below are matched in
                    ' lower case. For example, "Version Major.Minor: 1.2" gives "1.2" as
                    ' aryStr(1).
                    Dim aryStr As String() = lowerStr.Split(CChar(":"))

                    Dim colName As String = aryStr(0)

                    If colName = "version major.minor" Then
                        bFileVer = aryStr(1).Trim

                    ElseIf colName = "number of point records" Then
                        bCount = aryStr(1).Trim

                    ElseIf colName = "min x y z" Then
                        bMin = aryStr(1).Trim

                    ElseIf colName = "max x y z" Then
                        bMax = aryStr(1).Trim

                    End If

                Next

                modFeaturestoPointCloud.GetFileName(File_Path, File_Name, File_Ext)

                ' The sub-items are added in the order version, point count, min, max, and that
                ' order must match the ListView's columns.
                lvwItem = Me.ListView1.Items.Add(File_Name)
                lvwItem.SubItems.Add(bFileVer)
                lvwItem.SubItems.Add(bCount)
                lvwItem.SubItems.Add(bMin)
                lvwItem.SubItems.Add(bMax)

            End If

        Next

        m_IsActivated = True

        Me.Cursor = Cursors.Default


    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Try
            ' When the selection is cleared, SelectedItems is empty and indexing throws. The empty
            ' Catch swallows this, so the previous name stays in the box.
            txtSelected.Text = Me.ListView1.SelectedItems(0).Text
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' The list can be used only while RadioButton2 is checked. Unchecking it also clears
        ' txtSelected, so no name from a past selection is left behind.
        If RadioButton2.Checked = True Then
            Me.ListView1.Enabled = True
        Else
            txtSelected.Text = ""
            Me.ListView1.Enabled = False
        End If
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub
End Class
