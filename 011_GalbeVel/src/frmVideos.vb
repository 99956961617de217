''' <summary>
''' Loads a comma-separated video list from the grids download folder, collects the distinct
''' semicolon-separated tags from its fourth column into the toolbar combo box, and keeps the raw
''' lines in m_csv. Choosing a tag refills the list view with matching rows, or every row for "all".
''' Selecting a row marks it with image 0, shows its third column and opens its Name in the browser.
''' Without the file m_csv stays Nothing and the list stays empty.
''' </summary>
Public Class frmVideos

    ''' <summary>
    ''' Raw file lines with the header row still included.
    ''' </summary>
    Private m_csv() As String

    Private Sub frmVideos_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Seeded with "all" so that a tag spelled exactly "all" is not added a second time.
        Dim lst As New List(Of String)(New String() {"all"})

        ToolStripComboBox1.Items.Add("all")

        If IO.File.Exists(g_rootFolder & "\grids\downloads\Z-Tools_Videos.csv") Then

            Dim csv As String() = IO.File.ReadAllLines(g_rootFolder & "\grids\downloads\Z-Tools_Videos.csv")

            m_csv = csv

            Dim i As Integer = 0
            For Each row As String In csv
                ' Row 0 is the header and is skipped, as are rows whose first field is empty.
                If i > 0 AndAlso row.Split(","c)(0) <> "" Then
                    Dim items As String() = row.Split(","c)
                    ' For example "a;b;" gives "a", "b" and an empty string, which the next check
                    ' drops.
                    Dim tags As String() = items(3).Split(";"c)
                    For Each tag As String In tags
                        If tag <> "" Then
                            Dim n As Integer = lst.IndexOf(tag)
                            If (n < 0) Then
                                lst.Add(tag)
                                ToolStripComboBox1.Items.Add(tag)
                            End If
                        End If
                    Next
                End If
                i = i + 1
            Next
        End If
        ' Sorting runs after all the adds, so "all" is placed alphabetically among the tags rather
        ' than kept first.
        ToolStripComboBox1.Sorted = True
        ToolStripComboBox1.Text = "all"
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        Dim f As String = ToolStripComboBox1.Text

        ListView1.Items.Clear()

        If m_csv IsNot Nothing AndAlso Not m_csv.Length = 0 Then

            Dim i As Integer = 0
            For Each row As String In m_csv
                If i > 0 Then
                    ' Fields are split on every comma, and a row needs at least five of them
                    ' because column 4 is read.
                    Dim items As String() = row.Split(","c)
                    If items(0) <> "" Then
                        If f = "all" Then
                            Dim it As ListViewItem = ListView1.Items.Add(items(0))
                            it.SubItems.Add(items(1))
                            it.SubItems.Add(items(2))
                            it.SubItems.Add(items(3))
                            it.Name = items(4)
                            it.ImageIndex = 1
                        ElseIf Array.IndexOf(items(3).Split(";"c), f) >= 0 Then
                            Dim it As ListViewItem = ListView1.Items.Add(items(0))
                            it.SubItems.Add(items(1))
                            it.SubItems.Add(items(2))
                            it.SubItems.Add(items(3))
                            it.Name = items(4)
                            it.ImageIndex = 1
                        End If
                    End If
                End If
                i = i + 1
            Next

            If ListView1.Items.Count > 0 Then
                ' Selecting the first row raises ListView1's SelectedIndexChanged, which loads
                ' that video.
                ListView1.Items(0).Selected = True
            End If
        End If

    End Sub


    Private Sub ToolStripComboBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox1.TextChanged
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        TextBox2.Text = ""

        If ListView1.SelectedItems.Count > 0 Then

            ' Tag remembers the previously highlighted item, so its image can be set back to 1.
            If Not ListView1.Tag Is Nothing Then
                Dim item As ListViewItem
                item = CType(ListView1.Tag, ListViewItem)
                item.ImageIndex = 1
            End If

            ListView1.SelectedItems(0).ImageIndex = 0
            ListView1.Tag = ListView1.SelectedItems(0)

            Dim it As ListViewItem = ListView1.SelectedItems(0)

            TextBox1.Text = it.SubItems(2).Text
            ' Name holds the fifth CSV column, which is used here as the address to open.
            WebBrowser1.Navigate(it.Name)
            TextBox2.Text = it.Name
        End If

    End Sub

    Private Sub ToolStripComboBox1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox1.Click
    End Sub
End Class
