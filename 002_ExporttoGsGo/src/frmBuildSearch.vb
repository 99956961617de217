' Builds a searchable index from layer XML files in g_RootWebIDPath and keeps it, with the layer
' definitions used to build it, in one XML file. StartBuilder must run first: it sets m_File and
' loads or creates the Search and Definition tables in m_DS, which every other handler shares. The
' add, delete and update buttons edit the definition rows in ListView1, and SaveDefinition copies
' them into the Definition table and rewrites the file. Button1 rebuilds the Search rows from each
' defined layer, and Button2 queries those rows in memory.
Imports System.IO
Public Class frmBuildSearch
  ''' <summary>
  ''' Holds a Search table (value, description, type, coordinates) and a Definition table (layer,
  ''' search field, description fields, type), both saved together to m_File.
  ''' </summary>
  Private m_DS As New DataSet
  ''' <summary>
  ''' Folder holding both the layer files and the index file; it must be set before StartBuilder,
  ''' since every path is built on it.
  ''' </summary>
  Friend g_RootWebIDPath As String = ""
  Private m_File As String = ""

  Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
    Dim l As ListViewItem
    l = Me.ListView1.Items.Add("<NewLayer>")
    l.SubItems.Add("")
    l.SubItems.Add("")
    l.SubItems.Add("")
    ' Each change to the list is saved to disk at once, so the file always matches the list.
    Call SaveDefinition()
  End Sub
  Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
    If Me.ListView1.SelectedItems.Count > 0 Then
      Me.ListView1.Items.Remove(Me.ListView1.SelectedItems.Item(0))
      Call SaveDefinition()
    End If
  End Sub
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Dim l As ListViewItem
    Dim file As DataSet
    Dim iCnt As Integer
    Dim layer As String
    Dim searchfield As String
    Dim type As String
    Dim itm As String
    Dim tbl As DataTable
    Dim d As DataRow
    Dim dn As DataRow
    Dim col As DataColumn
    Dim descFld() As String
    Dim flg As Boolean
    Dim descName As String
    Dim descName2 As String
    Dim descName3 As String
    Dim flgFieldTagDesc As Boolean
    Dim flgFieldTagDesc2 As Boolean
    Dim flgFieldTagDesc3 As Boolean

    ' The button is disabled and DoEvents lets the disabled state paint before the long rebuild;
    ' it is enabled again after the Try, even when an error was shown.
    Me.Button1.Enabled = False
    Application.DoEvents()
    Try

      ' Assumes the first table is the Search table, which StartBuilder creates first and which is
      ' saved first.
      tbl = Me.m_DS.Tables.Item(0)
      flg = True

      tbl.Rows.Clear()
      iCnt = 0
      For Each l In Me.ListView1.Items
        ' These are reset for each list item so a previous layer's description fields and flags
        ' never carry over.
        descName = "" : descName2 = "" : descName3 = ""
        type = "" : searchfield = "" : layer = ""
        flgFieldTagDesc = False : flgFieldTagDesc2 = False : flgFieldTagDesc3 = False
        layer = l.Text
        searchfield = l.SubItems(1).Text
        itm = l.SubItems(2).Text
        ' The description cell holds up to three field names joined by "|", each ending in "^"
        ' when its value should be tagged with the field name; "NAME^|ADDR|" gives NAME tagged,
        ' ADDR plain and an empty third field.
        descFld = itm.Split(CType("|", Char))
        descName = descFld(0).TrimEnd(CType("^", Char))
        If descFld(0).EndsWith("^") Then flgFieldTagDesc = True
        If descFld.Length > 1 Then
          descName2 = descFld(1).TrimEnd(CType("^", Char))
          If descFld(1).EndsWith("^") Then flgFieldTagDesc2 = True
        End If
        If descFld.Length > 2 Then
          descName3 = descFld(2).TrimEnd(CType("^", Char))
          If descFld(2).EndsWith("^") Then flgFieldTagDesc3 = True
        End If
        type = l.SubItems(3).Text
        flg = True
        If IO.File.Exists(Me.g_RootWebIDPath & "\" & layer) Then
          file = New DataSet
          With file
            .ReadXml(Me.g_RootWebIDPath & "\" & layer, XmlReadMode.ReadSchema)
            If DataTableColumnExists(.Tables(0), searchfield) Then
              ' Each description field is checked against the layer's columns. If one is
              ' missing it is cleared, so that field is skipped.
              If Not DataTableColumnExists(.Tables(0), descName) Then descName = ""
              If descName2 <> "" AndAlso Not DataTableColumnExists(.Tables(0), descName2) Then descName2 = ""
              If descName3 <> "" AndAlso Not DataTableColumnExists(.Tables(0), descName3) Then descName3 = ""

              For Each dn In .Tables(0).Rows

                ' One Search row is added per layer row, and values are upper-cased so searches
                ' and sorting ignore case.
                d = tbl.Rows.Add()
                If Not IsDBNull(dn(searchfield)) Then
                  d.Item("searchvalue") = dn(searchfield).ToString.ToUpper.Trim
                Else
                  d.Item("searchvalue") = ""
                End If
                If descName <> "" Then
                  If Not IsDBNull(dn(descName)) Then
                    If flgFieldTagDesc Then
                      ' A tagged field named Name with value "Main St" gives "[NAME]=MAIN ST"; a
                      ' second, untagged value "Oak" then appends to give "[NAME]=MAIN ST|OAK".
                      d.Item("description") = "[" & descName.ToUpper & "]=" & dn(descName).ToString.ToUpper
                    Else
                      d.Item("description") = dn(descName).ToString.ToUpper
                    End If
                  Else
                    d.Item("description") = ""
                  End If

                End If
                If descName2 <> "" Then
                  If Not IsDBNull(dn(descName2)) Then
                    If flgFieldTagDesc2 Then
                      d.Item("description") = d.Item("description") & "|[" & descName2.ToUpper & "]=" & dn(descName2).ToString.ToUpper
                    Else
                      d.Item("description") = d.Item("description") & "|" & dn(descName2).ToString.ToUpper
                    End If
                  Else

                  End If
                End If
                If descName3 <> "" Then
                  If Not IsDBNull(dn(descName3)) Then
                    If flgFieldTagDesc3 Then
                      d.Item("description") = d.Item("description") & "|[" & descName3.ToUpper & "]=" & dn(descName3).ToString.ToUpper
                    Else
                      d.Item("description") = d.Item("description") & "|" & dn(descName3).ToString.ToUpper
                    End If
                  Else

                  End If
                End If
                d.Item("type") = type.ToUpper
                ' Coordinates come from the layer's y1 and x1 columns; a layer without them
                ' throws, which ends the whole rebuild in the Catch below before anything is
                ' written.
                d.Item("latitude") = dn.Item("y1")
                d.Item("longitude") = dn.Item("x1")
                iCnt += 1
                d.AcceptChanges()
              Next
            Else
              flg = False
            End If
          End With
        Else
          flg = False
        End If

        ' Red marks a layer whose file is missing or lacks the search field; green marks one that
        ' was indexed.
        If Not flg Then
          l.BackColor = Color.Red
        Else
          l.BackColor = Color.Green
        End If

      Next


      Dim ds As DataSet
      Dim rw() As DataRow
      ' The copy keeps the schema and the Definition table; its Search rows are then replaced by
      ' the filtered, sorted selection.
      ds = Me.m_DS.Copy


      ' Rows with zero latitude are dropped, and the rest are ordered by search value and then
      ' description, so the saved index is sorted.
      rw = Me.m_DS.Tables(0).Select("latitude <> 0", "searchvalue ASC, description ASC")
      ds.Tables(0).Rows.Clear()
      For Each d In rw
        ' Column 0 is the search value; rows whose value is null or blank are left out of the
        ' saved index.
        If Not IsDBNull(d(0)) Then
          If Not d(0).ToString.Trim = "" Then
            Dim r1 As DataRow
            r1 = ds.Tables(0).Rows.Add()
            For Each col In r1.Table.Columns
              ' Caption equals the column name here, so each value is copied across to the
              ' matching column.
              r1(col.Caption) = d(col.Caption)
            Next
          Else
            Debug.WriteLine("stop")
          End If
        Else
          Debug.WriteLine("stop")
        End If
      Next
      Me.m_DS = ds.Copy
      ' The whole dataset, definitions included, is written with its schema so StartBuilder can
      ' reload both tables.
      Me.m_DS.WriteXml(Me.m_File, XmlWriteMode.WriteSchema)
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try
    Me.Button1.Enabled = True
  End Sub
  Private Sub butUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdate.Click
    Dim itm As ListViewItem
    Dim descField1 As String
    Dim descField2 As String
    Dim descField3 As String
    If Me.ListView1.SelectedItems.Count > 0 Then
      itm = Me.ListView1.SelectedItems.Item(0)
      ' Writes the editor fields back into the selected item in the same "a^|b|c" form that
      ' Button1 and ListView1_SelectedIndexChanged split apart.
      itm.Text = Me.cboLayer.Text
      itm.SubItems(1).Text = Me.cboSearchField.Text
      If Me.chkDesc.Checked Then
        descField1 = Me.cboDesc.Text & "^"
      Else
        descField1 = Me.cboDesc.Text
      End If
      If Me.chkDesc2.Checked Then
        descField2 = Me.cboDesc2.Text & "^"
      Else
        descField2 = Me.cboDesc2.Text
      End If
      If Me.chkDesc3.Checked Then
        descField3 = Me.cbodesc3.Text & "^"
      Else
        descField3 = Me.cbodesc3.Text
      End If
      itm.SubItems(2).Text = descField1 & "|" & descField2 & "|" & descField3
      itm.SubItems(3).Text = Me.txtType.Text
      Call SaveDefinition()
    End If
  End Sub

  Friend Sub StartBuilder()
    ' The index always lives in this fixed file name inside the root folder.
    Me.m_File = Me.g_RootWebIDPath & "\GalveRio.search.xml"
    If IO.File.Exists(Me.m_File) Then
      m_DS.ReadXml(Me.m_File, XmlReadMode.ReadSchema)
      Dim r As DataRow
      ' Table and column names are matched case-insensitively, so "definition" finds the
      ' Definition table.
      For Each r In Me.m_DS.Tables("definition").Rows
        Dim l As ListViewItem
        l = Me.ListView1.Items.Add(r.Item("layer"))
        l.SubItems.Add(r.Item("searchfield"))
        l.SubItems.Add(r.Item("descfield"))
        l.SubItems.Add(r.Item("type"))
      Next
    Else
      Dim t As DataTable
      t = Me.m_DS.Tables.Add("Search")
      t.Columns.Add("SearchValue", GetType(String))
      t.Columns.Add("Description", GetType(String))
      t.Columns.Add("Type", GetType(String))
      t.Columns.Add("Latitude", GetType(Double))
      t.Columns.Add("Longitude", GetType(Double))
      t = Me.m_DS.Tables.Add("Definition")
      t.Columns.Add("Layer", GetType(String))
      t.Columns.Add("SearchField", GetType(String))
      t.Columns.Add("DescField", GetType(String))
      t.Columns.Add("Type", GetType(String))
    End If
    ' "<NewLayer>" is a placeholder; cboLayer_SelectedIndexChanged skips any name starting with
    ' "<" so it never tries to open it as a file.
    Me.cboLayer.Items.Add("<NewLayer>")
    Dim files() As String
    files = Directory.GetFiles(Me.g_RootWebIDPath)
    Dim f As String
    Dim layer As String
    Dim layerPath As String
    For Each f In files
      ' Only files ending in ".gse.xml" are offered as layers.
      If f.EndsWith(".gse.xml") Then
        GetFileName(f, layer, layerPath)
        Me.cboLayer.Items.Add(layer)
      End If
    Next
    ' The grid shows the first table, the Search rows.
    Me.DataGridView1.DataSource = Me.m_DS.Tables(0)
  End Sub
  Private Sub SaveDefinition()
    Dim t As DataTable
    Dim r As DataRow
    Dim itm As ListViewItem
    t = Me.m_DS.Tables("definition")
    ' The Definition table is rebuilt from the list in list order, and the Search rows are saved
    ' unchanged with it.
    t.Rows.Clear()
    For Each itm In Me.ListView1.Items
      r = t.Rows.Add()
      r.Item("layer") = itm.Text
      r.Item("searchfield") = itm.SubItems(1).Text
      r.Item("descfield") = itm.SubItems(2).Text
      r.Item("type") = itm.SubItems(3).Text
    Next
    Me.m_DS.WriteXml(Me.m_File, XmlWriteMode.WriteSchema)
  End Sub

  Private Sub cboLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLayer.SelectedIndexChanged
    Debug.WriteLine(Me.cboLayer.Text)
    Me.txtType.Text = ""
    Me.cboSearchField.Text = ""
    Me.cboSearchField.Items.Clear()
    Me.cboDesc.Text = ""
    Me.cboDesc.Items.Clear()
    ' For a real layer, its file's first table is read so both field lists offer exactly that
    ' layer's column names.
    If Not Me.cboLayer.Text.StartsWith("<") Then
      Dim file As DataSet
      file = New DataSet
      file.ReadXml(Me.g_RootWebIDPath & "\" & Me.cboLayer.Text, XmlReadMode.ReadSchema)
      Dim col As DataColumn
      For Each col In file.Tables(0).Columns
        Me.cboSearchField.Items.Add(col.Caption)
        Me.cboDesc.Items.Add(col.Caption)
      Next
    End If
  End Sub

  Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    Dim itm As ListViewItem
    If Me.ListView1.SelectedItems.Count > 0 Then
      itm = Me.ListView1.SelectedItems.Item(0)
      Me.cboSearchField.Items.Clear()
      Me.cboSearchField.Text = ""
      Me.cboDesc.Items.Clear()
      Me.cboDesc.Text = ""
      Me.txtType.Text = ""
      ' The layer is set before the field texts, so any reload its selection change starts has
      ' already run when the saved field names are put back.
      Me.cboLayer.Text = itm.Text
      Me.cboSearchField.Text = itm.SubItems(1).Text
      ' Missing second or third parts clear their combo and checkbox, so an older one-field entry
      ' loads without leftover values.
      Dim parts() As String = itm.SubItems(2).Text.Split(CType("|", Char))
      Me.cboDesc.Text = parts(0).TrimEnd(CType("^", Char))
      Me.chkDesc.Checked = parts(0).EndsWith("^")
      If parts.Length > 1 Then
        Me.cboDesc2.Text = parts(1).TrimEnd(CType("^", Char))
        Me.chkDesc2.Checked = parts(1).EndsWith("^")
      Else
        Me.cboDesc2.Text = ""
        Me.chkDesc2.Checked = False
      End If
      If parts.Length > 2 Then
        Me.cbodesc3.Text = parts(2).TrimEnd(CType("^", Char))
        Me.chkDesc3.Checked = parts(2).EndsWith("^")
      Else
        Me.cbodesc3.Text = ""
        Me.chkDesc3.Checked = False
      End If
      Me.txtType.Text = itm.SubItems(3).Text
    End If
  End Sub

  Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

  End Sub


  ''' <summary>
  ''' Case-insensitive match: with RadioButton1 checked "MAIN ST" matches "ma" but not "ain";
  ''' otherwise both match, since any substring counts.
  ''' </summary>
  Private Function TestSearch(ByVal argVal As String, ByVal argSearch As String)
    If Me.RadioButton1.Checked Then
      Return argVal.ToLower.StartsWith(argSearch.ToLower)
    Else
      Return argVal.ToLower.Contains(argSearch.ToLower)
    End If
  End Function
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    Dim txt As String
    Me.ListBox1.Items.Clear()
    ' Rows are filtered on column 0, the upper-cased search value, against the typed text.
    For Each rw In Me.m_DS.Tables("search").Rows.Cast(Of Object).Where(Function(r) TestSearch(r(0), Me.TextBox1.Text))
      ' Each hit is listed as value, description and type followed by the coordinates, such as
      ' "MAIN ST,[NAME]=MAIN ST,ROAD[29.1,-95.2]".
      txt = rw(0) & "," & rw(1) & "," & rw(2) & "[" & rw("latitude").ToString & "," & rw("longitude").ToString & "]"
      Me.ListBox1.Items.Add(txt)
    Next
  End Sub

  Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

  End Sub
End Class
