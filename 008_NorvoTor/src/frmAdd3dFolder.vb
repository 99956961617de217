''' <summary>
''' A dialog for adding or editing a folder entry against the rows of a DataSet. SetAddForm must run
''' before the form is shown, because it stores the DataSet that every drop-down handler reads and
''' fills the list of existing folder names. Each drop-down clears its items and rebuilds them from
''' the distinct values of one column of the first table. In add mode under g_Ver 1, edits to the
''' name derive the folder name; under g_Ver 2 the folder is a new GUID. Cancel stays True unless
''' Button1 closed the form.
''' </summary>
Public Class frmAdd3dFolder

    ''' <summary>
    ''' Starts True so that closing through Button2 or the window's close box reports a cancel; only
    ''' Button1 sets it False.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Friend ReadOnly Property [Cancel]() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private m_Data As DataSet = Nothing
    Private m_IsEdit As Boolean = True
    ''' <summary>
    ''' Every existing "folder" value, filled once in SetAddForm and used by txtName_TextChanged to
    ''' avoid reusing a folder name.
    ''' </summary>
    Private m_List As New List(Of String)

    ''' <summary>
    ''' argData must hold a first table with a "folder" column, since it is read at once. m_IsEdit
    ''' is set before txtName is assigned, because that assignment raises txtName_TextChanged, which
    ''' checks the mode. A non-empty argName is applied after the "New_" default, so it replaces it.
    ''' The group filter is applied last, so it overrides argGroup and locks the combo.
    ''' </summary>
    Friend Sub SetAddForm(argData As DataSet, argGroup As String, argReference As String, isEdit As Boolean, Optional argName As String = "")
        m_Data = argData
        m_IsEdit = isEdit
        For Each mRow In m_Data.Tables(0).Rows
            m_List.Add(mRow("folder"))
        Next
        Me.cboGroup.Text = argGroup
        Me.cboReference.Text = argReference
        Me.chkPubMedia.Visible = False
        ' Under version 2, a new folder gets a GUID here, and the name handler leaves it
        ' unchanged.
        If g_Ver = 2 And Not isEdit Then
            txtFolder.Text = Guid.NewGuid.ToString
        End If
        If Not isEdit Then
            ' ADD A NEW FOLDER
            Me.txtName.Text = "New_" & GenerateRandomNumber

        Else
            ' The location fields and the map button are shown only when editing.
            Me.Label2.Visible = True
            Me.Label3.Visible = True
            Me.txtLatitude.Visible = True
            Me.txtLongitude.Visible = True
            Me.butFromMap.Visible = True
        End If
        If (argName <> "") Then
            Me.txtName.Text = argName
        End If
        ' The comparison ignores case, so "No Filter" also leaves the group free to change.
        If g_GroupFilter.ToLower() <> "no filter" Then
            cboGroup.Text = g_GroupFilter
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboGroup_DropDown(sender As Object, e As EventArgs) Handles cboGroup.DropDown
        Me.cboGroup.Items.Clear()
        ' Only this list is sorted; the other drop-downs keep the order in which values first
        ' appear in the rows.
        Me.cboGroup.Sorted = True
        For Each mRow In m_Data.Tables(0).Rows
            If (cboGroup.Items.IndexOf(mRow("group")) < 0) Then
                cboGroup.Items.Add(mRow("group"))
            End If
        Next

    End Sub

    Private Sub cboReference_DropDown(sender As Object, e As EventArgs) Handles cboReference.DropDown
        Me.cboReference.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            If (Me.cboReference.Items.IndexOf(mRow("reference")) < 0) Then
                Me.cboReference.Items.Add(mRow("reference"))
            End If
        Next

    End Sub

    Private Sub cboSource_DropDown(sender As Object, e As EventArgs) Handles cboSource.DropDown
        Me.cboSource.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            If (Me.cboSource.Items.IndexOf(mRow("source")) < 0) Then
                Me.cboSource.Items.Add(mRow("source"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example under g_Ver 1: "My Site" becomes "my_site", and if GenerateRandomNumber returns 42
    ''' the folder is "my_site_42". If that name is already in m_List, one new number is drawn.
    ''' </summary>
    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        If Not m_IsEdit Then
            If g_Ver = 1 Then
                Dim mStr As String = ""
                mStr = txtName.Text
                mStr = mStr.Replace(" ", "_")
                mStr = mStr.ToLower
                Dim mTest As String = mStr & "_" & modFeaturestoPointCloud.GenerateRandomNumber
                If Not (Me.m_List.IndexOf(mTest) < 0) Then
                    mTest = mStr & "_" & modFeaturestoPointCloud.GenerateRandomNumber
                End If
                txtFolder.Text = mTest
            ElseIf g_Ver = 2 Then

            End If
        End If

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub txtProjection_DropDown(sender As Object, e As EventArgs) Handles txtProjection.DropDown
        ' Each non-blank line of this file becomes one projection choice; if the file is missing,
        ' the list is left empty.
        Dim mFile As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        Me.txtProjection.Items.Clear()
        If IO.File.Exists(mFile) Then
            Dim mB As String() = IO.File.ReadAllLines(mFile)
            For Each mS As String In mB
                If (mS.Trim <> "") Then
                    Me.txtProjection.Items.Add(mS)
                End If
            Next

        End If
    End Sub

    Private Sub txtProjection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtProjection.SelectedIndexChanged

    End Sub

    Private Sub cboGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGroup.SelectedIndexChanged

    End Sub

    Private Sub txtLatitude_TextChanged(sender As Object, e As EventArgs) Handles txtLatitude.TextChanged

    End Sub

    Private Sub butFromMap_Click(sender As Object, e As EventArgs) Handles butFromMap.Click
        Dim myZMap As New frmZMap2
        ' Shown modally, so the lines below run only after the map closes; the centre of its view
        ' at that moment becomes the coordinates.
        myZMap.ShowDialog()
        If Not (myZMap.Cancel) Then

            Me.txtLatitude.Text = myZMap.MainMap.CurrentViewArea.LocationMiddle.Lat.ToString
            Me.txtLongitude.Text = myZMap.MainMap.CurrentViewArea.LocationMiddle.Lng.ToString
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        myZMap.Dispose()
        myZMap = Nothing
    End Sub

    Private Sub cboSource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSource.SelectedIndexChanged

    End Sub

    Private Sub cboReference_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReference.SelectedIndexChanged

    End Sub

    Private Sub cboMetaBy_DropDown(sender As Object, e As EventArgs) Handles cboMetaBy.DropDown
        Me.cboMetaBy.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            ' Values are lowercased before the duplicate check, so entries that differ only in
            ' case become one item; a DBNull cell becomes an empty entry through ToString.
            If (Me.cboMetaBy.Items.IndexOf(mRow("meta_by").ToString.ToLower) < 0) Then
                Me.cboMetaBy.Items.Add(mRow("meta_by").ToString.ToLower)
            End If
        Next
    End Sub

    Private Sub cboMetaBy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMetaBy.SelectedIndexChanged

    End Sub

    Private Sub cboMetaID_DropDown(sender As Object, e As EventArgs) Handles cboMetaID.DropDown
        Me.cboMetaID.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            ' Same case-folded distinct list as cboMetaBy, taken from "meta_id".
            If (Me.cboMetaID.Items.IndexOf(mRow("meta_id").ToString.ToLower) < 0) Then
                Me.cboMetaID.Items.Add(mRow("meta_id").ToString.ToLower)
            End If
        Next
    End Sub

    Private Sub cboMetaMethod_DropDown(sender As Object, e As EventArgs) Handles cboMetaMethod.DropDown
        Me.cboMetaMethod.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            If (Me.cboMetaMethod.Items.IndexOf(mRow("meta_method").ToString.ToLower) < 0) Then
                Me.cboMetaMethod.Items.Add(mRow("meta_method").ToString.ToLower)
            End If
        Next
    End Sub

    Private Sub cboMetaProject_DropDown(sender As Object, e As EventArgs) Handles cboMetaProject.DropDown
        Me.cboMetaProject.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            ' This combo lists the "meta_name" column, not a column named after the project.
            If (Me.cboMetaProject.Items.IndexOf(mRow("meta_name").ToString.ToLower) < 0) Then
                Me.cboMetaProject.Items.Add(mRow("meta_name").ToString.ToLower)
            End If
        Next
    End Sub

    Private Sub cboClient_DropDown(sender As Object, e As EventArgs) Handles cboClient.DropDown
        Me.cboClient.Items.Clear()
        For Each mRow In m_Data.Tables(0).Rows
            ' Lowercased distinct values of "meta_client", rebuilt on every drop-down.
            If (Me.cboClient.Items.IndexOf(mRow("meta_client").ToString.ToLower) < 0) Then
                Me.cboClient.Items.Add(mRow("meta_client").ToString.ToLower)
            End If
        Next
    End Sub
End Class
