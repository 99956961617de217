' Lets a user view and edit the features of one scene layer kept as a points, lines or fills CSV
' file in a folder, with one list row per feature. SetFolder picks the layer and loads the list,
' and switching radio buttons reloads it. Selecting a row copies its name, label, comment and URL
' into text boxes, and the apply button writes them back into that row only. Both save buttons
' raise SaveSceneLayer, so writing to disk is left to whoever handles the event.
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.Odbc

Friend Class frmEditSceneLayers
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Passes the layer name without ".csv", the folder given to SetFolder and the state of
    ''' CheckBox1.
    ''' </summary>
    Friend Event SaveSceneLayer(ByVal argLayer As String, ByVal argFolder As String, ByVal argMakeText As Boolean)
    Dim m_LayerPath As String = ""
    Dim m_Folder As String = ""
    Dim m_LayerName As String = ""

    Friend Sub SetFolder(ByVal argPath As String, ByVal argFolder As String)
        m_LayerPath = argPath
        m_Folder = argFolder
        ' Tried in the order points, lines, fills, and the first file found wins. With only lines
        ' and fills present, lines is chosen. If none exists, the layer name keeps its earlier
        ' value.
        If IO.File.Exists(argPath & "\points_geojson.csv") Then
            RadioButton1.Checked = True
            m_LayerName = "points_geojson"
        ElseIf IO.File.Exists(argPath & "\lines_geojson.csv") Then
            RadioButton2.Checked = True
            m_LayerName = "lines_geojson"
        ElseIf IO.File.Exists(argPath & "\fills_geojson.csv") Then
            RadioButton3.Checked = True
            m_LayerName = "fills_geojson"
        End If
        ' Only the radio buttons whose CSV exists can be chosen.
        RadioButton1.Enabled = IO.File.Exists(argPath & "\points_geojson.csv")
        RadioButton2.Enabled = IO.File.Exists(argPath & "\lines_geojson.csv")
        RadioButton3.Enabled = IO.File.Exists(argPath & "\fills_geojson.csv")

        FillLSV()

    End Sub

    Private Sub FillLSV()
        Dim it As ListViewItem

        Dim n As String
        ListView1.Items.Clear()

        ' A Nothing result leaves the list empty.
        Dim ds As DataSet = modFeaturestoPointCloud.GetODBCDataSet(m_LayerPath & "\" & m_LayerName & ".csv", "select * from [" & m_LayerName & ".csv]", m_LayerName & ".csv")
        If ds Is Nothing = False Then
            ' Adding a missing "name" column lets the lookup below read it, giving rows with blank
            ' text.
            If modFeaturestoPointCloud.DataTableColumnExists(ds.Tables(0), "name") = False Then
                ds.Tables(0).Columns.Add("name", GetType(System.String))
            End If

            For Each r As DataRow In ds.Tables(0).Rows
                it = Me.ListView1.Items.Add(r.Item("name").ToString)
                ' Every row must have a "muid_g" value, because it becomes the item key.
                it.Name = CStr(r.Item("muid_g"))
                ' Five blank subitems make indexes 1 to 5 valid before any column is seen: label,
                ' comment, URL, longitude, latitude.
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                For Each c As DataColumn In ds.Tables(0).Columns
                    n = c.Caption.ToLower
                    If n = "wkt" Then
                        ' The geometry text is kept only in Tag and is never shown.
                        it.Tag = r.Item("wkt")
                    ElseIf n = "url" Then
                        it.SubItems(3).Text = r.Item("url").ToString
                    ElseIf n = "longitude" Then
                        it.SubItems(4).Text = r.Item("longitude").ToString
                    ElseIf n = "latitude" Then
                        it.SubItems(5).Text = r.Item("latitude").ToString
                    ElseIf n = "comment" Then
                        it.SubItems(2).Text = r.Item("comment").ToString
                    ElseIf n = "label" Then
                        it.SubItems(1).Text = r.Item("label").ToString
                    End If

                Next
            Next
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim it As ListViewItem

        ' Only the first selected row is changed, and only in the list. Longitude and latitude
        ' cannot be edited here.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        it = ListView1.SelectedItems(0)
        it.Text = txtName.Text
        it.SubItems(1).Text = txtlabel.Text
        it.SubItems(2).Text = txtComments.Text
        it.SubItems(3).Text = txtURL.Text

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Checked rows leave the list before the save event, so the handler sees the remaining
        ' rows.
        For Each i As Object In ListView1.CheckedItems
            ListView1.Items.Remove(CType(i, ListViewItem))
        Next
        RaiseEvent SaveSceneLayer(m_LayerName, m_Folder, CheckBox1.Checked)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        RaiseEvent SaveSceneLayer(m_LayerName, m_Folder, CheckBox1.Checked)

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim it As ListViewItem

        ' Clearing first leaves the boxes blank when nothing is selected.
        txtComments.Text = ""
        txtlabel.Text = ""
        txtURL.Text = ""
        txtName.Text = ""
        If ListView1.SelectedItems.Count > 0 Then
            it = ListView1.SelectedItems(0)
            txtComments.Text = it.SubItems(2).Text
            txtlabel.Text = it.SubItems(1).Text
            txtURL.Text = it.SubItems(3).Text
            txtName.Text = it.Text
        End If

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Every change of this button reloads the list from the points file.
        m_LayerName = "points_geojson"
        FillLSV()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' Every change of this button reloads the list from the lines file.
        m_LayerName = "lines_geojson"
        FillLSV()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ' Every change of this button reloads the list from the fills file.
        m_LayerName = "fills_geojson"
        FillLSV()
    End Sub
End Class
