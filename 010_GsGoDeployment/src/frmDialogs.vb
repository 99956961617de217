Imports System.IO

''' <summary>Update check of the publish and XG windows. m_Close asks the caller to close so an update can run.</summary>
Public Class frmCheckforUpdate
    Inherits Form
    ''' <summary>
    ''' Set once in the constructor from the update check. The caller reads it after the dialog
    ''' closes: True means an update was found and the caller should close so the update can run.
    ''' </summary>
    Friend m_Close As Boolean = False
    Private WithEvents butOK As New Button
    Private labStatus As New Label

    Public Sub New()
        Me.Text = "Check for Update"
        Me.ClientSize = New Size(320, 90)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        labStatus.SetBounds(12, 12, 296, 36)
        butOK.SetBounds(233, 56, 75, 24)
        butOK.Text = "OK"
        Me.Controls.Add(labStatus)
        Me.Controls.Add(butOK)
        ' The update check runs inside the constructor, before the form is shown. Creating the
        ' form therefore already waits for the check, and its result sets both m_Close and the
        ' status text.
        Dim upd As New IxtaVik.Shared5.clsUpdate
        m_Close = upd.CheckForUpdate(Application.ProductName)
        ' When no update is found, the label shows the running product version, so the user can
        ' see which version was checked.
        labStatus.Text = If(m_Close, "An update is available.", "GeoSync Go " & Application.ProductVersion & " is up to date.")
    End Sub

    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        ' Closing leaves m_Close unchanged; the caller acts on it after the dialog returns.
        Me.Close()
    End Sub
End Class

''' <summary>Lets the user check the cloud layers a sync downloads (ListView2: name, modified, type, size).</summary>
Public Class frmPickList
    Inherits Form
    ''' <summary>
    ''' Friend so that the caller fills the rows and reads the checked items after the dialog
    ''' closes. Subitems go in column order (name, modified, type, size), and the form itself adds
    ''' no items.
    ''' </summary>
    Friend ListView2 As New ListView
    Private WithEvents butOK As New Button

    Public Sub New()
        Me.Text = "Pick Layers"
        Me.ClientSize = New Size(520, 320)
        Me.StartPosition = FormStartPosition.CenterParent
        ListView2.SetBounds(12, 12, 496, 262)
        ListView2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ListView2.View = View.Details
        ' Check boxes let each row be ticked, and the ticked rows are the caller's selection.
        ListView2.CheckBoxes = True
        ListView2.Columns.Add("Name", 200)
        ListView2.Columns.Add("Modified", 120)
        ListView2.Columns.Add("Type", 70)
        ListView2.Columns.Add("Size", 80)
        butOK.SetBounds(433, 284, 75, 24)
        butOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        butOK.Text = "OK"
        Me.Controls.Add(ListView2)
        Me.Controls.Add(butOK)
    End Sub

    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        ' OK only closes and there is no cancel button. Whatever is checked when the window
        ' closes, by any route, is what the caller reads.
        Me.Close()
    End Sub
End Class

''' <summary>Lists the media files of one id (the folder m_MediaPth\&lt;id&gt;); a double click opens a file.</summary>
Public Class frmGoMedia
    Inherits Form
    ''' <summary>
    ''' Must be set before GetMediaFiles. With the default empty string, the folder becomes
    ''' "\&lt;id&gt;", which is rooted at the current drive.
    ''' </summary>
    Friend m_MediaPth As String = ""
    Private WithEvents ListView1 As New ListView

    Public Sub New()
        Me.Text = "GeoSync Go Media"
        Me.ClientSize = New Size(420, 280)
        Me.StartPosition = FormStartPosition.CenterParent
        ListView1.Dock = DockStyle.Fill
        ListView1.View = View.Details
        ListView1.Columns.Add("Name", 260)
        ListView1.Columns.Add("KB", 80)
        Me.Controls.Add(ListView1)
    End Sub

    Friend Sub GetMediaFiles(ByVal argID As String)
        ListView1.Items.Clear()
        ' TrimEnd drops trailing backslashes, so "C:\Media\" and "C:\Media" both give
        ' "C:\Media\42" for id "42".
        Dim sFolder As String = m_MediaPth.TrimEnd("\"c) & "\" & argID
        ' The list was cleared first, so a missing folder shows an empty list instead of throwing.
        If Not Directory.Exists(sFolder) Then Exit Sub
        For Each sFile As String In Directory.GetFiles(sFolder)
            Dim lv As ListViewItem = ListView1.Items.Add(Path.GetFileName(sFile))
            ' The visible text is only the file name, but Name keeps the full path, and the
            ' double-click handler opens Name.
            lv.Name = sFile
            ' The size is shown in KB to one decimal: a 1536-byte file gives 1536 / 1024 = 1.5,
            ' shown as "1.5".
            lv.SubItems.Add(Format(New FileInfo(sFile).Length / 1024, "0.0"))
        Next
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' A double click with no item selected does nothing.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Try
            ' Process.Start opens the file with the program registered for its type. Any
            ' exception, such as a missing association or a deleted file, is swallowed and nothing
            ' is shown.
            Process.Start(ListView1.SelectedItems(0).Name)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>Edits one snap (point or line): ProjectID, MSGID and MessageType show the keys in Tag/Text,
''' TextBox1..TextBox10 the device, message, sender, address, city, state, source, subject, county and country.</summary>
Public Class frmSaveSnap
    Inherits Form
    ''' <summary>
    ''' These labels are Friend so the caller can fill the snap's keys before showing the form and
    ''' read them back after Save; the form never changes them.
    ''' </summary>
    Friend ProjectID As New Label
    Friend MSGID As New Label
    Friend MessageType As New Label
    ''' <summary>
    ''' Both radio buttons are disabled below. They only display the snap's kind as the caller sets
    ''' Checked, and the user cannot switch it.
    ''' </summary>
    Friend RadioButton1 As New RadioButton
    Friend RadioButton2 As New RadioButton
    ''' <summary>
    ''' Assigned from the boxes array at the end of the constructor; until then these fields are
    ''' Nothing.
    ''' </summary>
    Friend TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10 As TextBox
    Private WithEvents butSave As New Button
    Private WithEvents butCancel As New Button
    ''' <summary>
    ''' Starts True so that closing the window any way other than Save, such as the title bar, reads
    ''' as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True

    ''' <summary>
    ''' Read after ShowDialog returns; only the Save button sets it False.
    ''' </summary>
    Friend ReadOnly Property Cancel As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Public Sub New()
        Me.Text = "Edit GeoSnap"
        Me.ClientSize = New Size(420, 390)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        ProjectID.SetBounds(12, 8, 396, 18)
        MSGID.SetBounds(12, 28, 396, 18)
        MessageType.SetBounds(12, 48, 200, 18)
        RadioButton1.Text = "Point"
        RadioButton1.SetBounds(220, 46, 80, 20)
        RadioButton1.Enabled = False
        RadioButton2.Text = "Line"
        RadioButton2.SetBounds(300, 46, 80, 20)
        RadioButton2.Enabled = False
        Me.Controls.AddRange(New Control() {ProjectID, MSGID, MessageType, RadioButton1, RadioButton2})
        ' The order of this array fixes which box is which: index i becomes TextBox(i + 1), so
        ' TextBox2 is Message and TextBox10 is Country. Reordering it changes what callers read
        ' from each field.
        Dim names() As String = {"Device", "Message", "Sender", "Address", "City", "State", "Source", "Subject", "County", "Country"}
        Dim boxes(9) As TextBox
        For i As Integer = 0 To 9
            Dim lab As New Label
            lab.Text = names(i)
            ' Rows are 28 px apart. For i = 9 the label sits at 76 + 252 = 328 and the box at 326,
            ' ending at 346, just above the buttons at 356.
            lab.SetBounds(12, 76 + i * 28, 80, 20)
            boxes(i) = New TextBox
            ' Each box gets a name matching its TextBoxN field, so a lookup by control name finds
            ' the same box.
            boxes(i).Name = "TextBox" & (i + 1)
            boxes(i).SetBounds(96, 74 + i * 28, 312, 20)
            Me.Controls.Add(lab)
            Me.Controls.Add(boxes(i))
        Next
        TextBox1 = boxes(0) : TextBox2 = boxes(1) : TextBox3 = boxes(2) : TextBox4 = boxes(3) : TextBox5 = boxes(4)
        TextBox6 = boxes(5) : TextBox7 = boxes(6) : TextBox8 = boxes(7) : TextBox9 = boxes(8) : TextBox10 = boxes(9)
        ' The device box is read-only: the caller fills it and the user cannot edit it.
        TextBox1.ReadOnly = True
        butSave.Text = "Save"
        butSave.SetBounds(252, 356, 75, 24)
        butCancel.Text = "Cancel"
        butCancel.SetBounds(333, 356, 75, 24)
        Me.Controls.Add(butSave)
        Me.Controls.Add(butCancel)
    End Sub

    Private Sub butSave_Click(sender As Object, e As EventArgs) Handles butSave.Click
        ' Save only sets the flag and closes; the caller copies the values out of the text boxes.
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(sender As Object, e As EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
