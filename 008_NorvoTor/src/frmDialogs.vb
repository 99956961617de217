' The small dialogs frm3dTools opens, each with only the controls its callers read and set. Each one that asks a
' question has Cancel: True unless the user presses OK (closing the window counts as cancel).

''' <summary>Progress window shown while the publisher starts: the seat check (Label1, CheckBox1) and the folder load (Label2).</summary>
Public Class frmStarting3dTools
    Inherits Form
    Friend Label1 As New Label With {.Text = "Checking the licence seat...", .Location = New Point(30, 20), .AutoSize = True}
    Friend CheckBox1 As New CheckBox With {.Location = New Point(10, 18), .Size = New Size(16, 16), .Enabled = False}
    Friend Label2 As New Label With {.Text = "Loading the 3D folders...", .Location = New Point(30, 50), .AutoSize = True}
    Public Sub New()
        Text = "Starting the 3D Publisher"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(300, 85)
        ShowInTaskbar = False
        Controls.AddRange(New Control() {CheckBox1, Label1, Label2})
    End Sub
End Class

''' <summary>Dialog base: OK and Cancel buttons at the foot; Cancel stays True unless OK is pressed.</summary>
Public Class frmOKCancel
    Inherits Form
    Friend Cancel As Boolean = True
    Protected butOK As New Button With {.Text = "OK", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected butCancel As New Button With {.Text = "Cancel", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Public Sub New()
        ClientSize = New Size(400, 300)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        MaximizeBox = False
        butOK.Location = New Point(ClientSize.Width - 170, ClientSize.Height - 35)
        butCancel.Location = New Point(ClientSize.Width - 85, ClientSize.Height - 35)
        Controls.AddRange(New Control() {butOK, butCancel})
        AcceptButton = butOK
        CancelButton = butCancel
        AddHandler butOK.Click, AddressOf butOK_Click
        AddHandler butCancel.Click, Sub() Close()
    End Sub
    Protected Overridable Sub butOK_Click(sender As Object, e As EventArgs)
        Cancel = False
        Close()
    End Sub
    ''' <summary>A control that fills the dialog above the buttons.</summary>
    Protected Sub AddFill(c As Control)
        c.Location = New Point(10, 10)
        c.Size = New Size(ClientSize.Width - 20, ClientSize.Height - 55)
        c.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(c)
    End Sub
End Class

''' <summary>Start Publisher: a complete scan of the folders (RadioButton1) or a quick start from the saved catalogue (RadioButton2).</summary>
Public Class frmStartOptions
    Inherits frmOKCancel
    Friend RadioButton1 As New RadioButton With {.Text = "Complete (scan every folder)", .Checked = True, .Location = New Point(20, 20), .AutoSize = True}
    Friend RadioButton2 As New RadioButton With {.Text = "Quick (use the saved catalogue)", .Location = New Point(20, 50), .AutoSize = True}
    Public Sub New()
        Text = "Start Options"
        ClientSize = New Size(300, 130)
        Controls.AddRange(New Control() {RadioButton1, RadioButton2})
    End Sub
End Class

''' <summary>A list of files with check boxes (name, size MB, date, path); the checked ones are the choice.</summary>
Public Class frmManageFiles
    Inherits frmOKCancel
    Friend ListView1 As New ListView With {.View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Public Sub New()
        Text = "Manage Files"
        ClientSize = New Size(600, 350)
        ListView1.Columns.Add("File", 200)
        ListView1.Columns.Add("Size (MB)", 70)
        ListView1.Columns.Add("Date", 130)
        ListView1.Columns.Add("Path", 250)
        AddFill(ListView1)
    End Sub
End Class

''' <summary>Shows a text (TextBox1) to read and copy.</summary>
Public Class frmShowTextFile
    Inherits Form
    Friend TextBox1 As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ReadOnly = True}
    Public Sub New()
        Text = "Text"
        ClientSize = New Size(700, 400)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(TextBox1)
    End Sub
End Class

''' <summary>The published tile caches (lsvTiles: id, name); the checked ones are added to the scene map.</summary>
Public Class frmPickTiles
    Inherits frmOKCancel
    Friend lsvTiles As New ListView With {.View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Public Sub New()
        Text = "Pick Tiles"
        lsvTiles.Columns.Add("Tiles", 150)
        lsvTiles.Columns.Add("Name", 200)
        AddFill(lsvTiles)
    End Sub
End Class

''' <summary>The zoom levels of a tile folder (CheckedListBox1) and the publish mode: preview (RadioButton1) or all tiles.</summary>
Public Class frmPickLevels
    Inherits frmOKCancel
    Friend CheckedListBox1 As New CheckedListBox With {.CheckOnClick = True}
    Friend RadioButton1 As New RadioButton With {.Text = "Preview", .Checked = True, .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend RadioButton2 As New RadioButton With {.Text = "Publish", .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Public Sub New()
        Text = "Pick Levels"
        ClientSize = New Size(300, 350)
        AddFill(CheckedListBox1)
        CheckedListBox1.Height -= 30
        RadioButton1.Location = New Point(10, ClientSize.Height - 75)
        RadioButton2.Location = New Point(100, ClientSize.Height - 75)
        Controls.AddRange(New Control() {RadioButton1, RadioButton2})
    End Sub
End Class

''' <summary>Sets the group filter of the folder tree (g_GroupFilter) to one group of Database, or "no filter".</summary>
Public Class frmGroupFilter
    Inherits frmOKCancel
    Friend cboGroup As New ComboBox With {.Location = New Point(20, 30), .Width = 260}
    Friend Database As DataSet
    Public Sub New()
        Text = "Group Filter"
        ClientSize = New Size(300, 120)
        Controls.Add(cboGroup)
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        cboGroup.Items.Add("no filter")
        If Database IsNot Nothing Then
            For Each row As DataRow In Database.Tables(0).Rows
                Dim grp As String = row("group").ToString
                If grp <> "" AndAlso Not cboGroup.Items.Contains(grp) Then cboGroup.Items.Add(grp)
            Next
        End If
        cboGroup.Text = g_GroupFilter
        MyBase.OnLoad(e)
    End Sub
    Protected Overrides Sub butOK_Click(sender As Object, e As EventArgs)
        g_GroupFilter = If(cboGroup.Text.Trim = "", "no filter", cboGroup.Text.Trim)
        MyBase.butOK_Click(sender, e)
    End Sub
End Class

''' <summary>The catalogue as a grid (DataGridView1); the selected rows are exported.</summary>
Public Class frmExportDatabase
    Inherits frmOKCancel
    Friend DataGridView1 As New DataGridView With {.SelectionMode = DataGridViewSelectionMode.FullRowSelect, .ReadOnly = True, .AllowUserToAddRows = False}
    Public Sub New()
        Text = "Export Database"
        ClientSize = New Size(700, 400)
        AddFill(DataGridView1)
    End Sub
End Class

''' <summary>How a GeoJSON layer is drawn: its label field (ComboBox1), colour (ComboBox2) and type (point, line, filled polygon, fill, text).</summary>
Public Class frmPickLayerType
    Inherits frmOKCancel
    Friend ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 20), .Width = 180}
    Friend ComboBox2 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 50), .Width = 180}
    Friend RadioButton1 As New RadioButton With {.Text = "Point", .Location = New Point(20, 90), .AutoSize = True}
    Friend RadioButton2 As New RadioButton With {.Text = "Line", .Location = New Point(20, 115), .AutoSize = True}
    Friend RadioButton3 As New RadioButton With {.Text = "Filled polygon", .Location = New Point(20, 140), .AutoSize = True}
    Friend RadioButton4 As New RadioButton With {.Text = "Fill", .Location = New Point(150, 90), .AutoSize = True}
    Friend RadioButton5 As New RadioButton With {.Text = "Text", .Location = New Point(150, 115), .AutoSize = True}
    Public Sub New()
        Text = "Layer Type"
        ClientSize = New Size(300, 220)
        ComboBox2.Items.AddRange(New Object() {"auto", "red", "blue", "yellow", "orange", "lightblue", "cyan", "magenta", "brown", "violet", "purple"})
        ComboBox2.SelectedIndex = 0
        Controls.AddRange(New Control() {New Label With {.Text = "Label field", .Location = New Point(20, 23), .AutoSize = True}, ComboBox1,
                          New Label With {.Text = "Colour", .Location = New Point(20, 53), .AutoSize = True}, ComboBox2,
                          RadioButton1, RadioButton2, RadioButton3, RadioButton4, RadioButton5})
    End Sub
End Class
