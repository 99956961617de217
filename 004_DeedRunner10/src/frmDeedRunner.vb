''' <summary>
''' The DeedRunner window that GalbeVel opens on a project's DeedRunner folder. It lists the deed files of the
''' folder (DeedRunner 4 and format 3), opens one, shows its calls, corners and closure, adds, changes or deletes
''' a call and recomputes, saves the deed as DeedRunner 4 and exports it to CSV and DXF in the same folder.
''' </summary>
Public Class frmDeedRunner

    ''' <summary>Raised when the window has closed.</summary>
    Public Event DeedRunnerClosed()

    Private m_DeedFileIO As New DeedFileIO
    Private m_DeedFolder As String = ""
    Private m_Deeds As Deeds
    Private m_Deed As Deed

    ''' <summary>
    ''' arg is "&lt;deed folder&gt;|&lt;OSGeo4W64 folder&gt;". The OSGeo4W64 folder serves the shape export, which
    ''' DeedFileIO leaves empty, so only the deed folder is taken.
    ''' </summary>
    Public Sub StartApplication(ByVal arg As String)
        m_DeedFolder = arg.Split("|"c)(0).TrimEnd("\"c)
        Me.Text = "DeedRunner - " & m_DeedFolder
        ListDeedFiles()
    End Sub

    Private Sub ListDeedFiles()
        lstFiles.Items.Clear()
        For Each f As String In IO.Directory.GetFiles(m_DeedFolder)
            If m_DeedFileIO.FileisValidDeed4(f) OrElse m_DeedFileIO.CheckDeedRunnerFile3(f) Then
                lstFiles.Items.Add(IO.Path.GetFileName(f))
            End If
        Next
    End Sub

    Private Function DeedFilePath() As String
        Return m_DeedFolder & "\" & txtFileName.Text
    End Function

    ''' <summary>Loads deed 1 of a DeedRunner 4 file, or a format 3 file, into a list of one deed.</summary>
    Private Sub OpenDeed(ByVal argName As String)
        txtFileName.Text = argName
        m_Deeds = New Deeds
        m_Deed = m_Deeds.Add("DEED1")
        If m_DeedFileIO.FileisValidDeed4(DeedFilePath) Then
            m_DeedFileIO.OpenDeedRunnerFile4A(DeedFilePath, m_Deed)
        Else
            Try
                m_DeedFileIO.OpenDeedRunnerFile3(DeedFilePath, m_Deed)
            Catch ex As Exception
                m_Deed = Nothing
                labStatus.Text = "Could not open " & DeedFilePath() & ": a line is not a deed call."
                Exit Sub
            End Try
            m_DeedFileIO.UpdateDeed(m_Deed)
        End If
        ShowDeed()
        labStatus.Text = "Opened " & DeedFilePath()
    End Sub

    Private Sub ShowDeed()
        lstCalls.Items.Clear()
        For Each c As DeedCall In m_Deed.DeedCalls
            lstCalls.Items.Add(c.DeedRunCall)
        Next
        lstCorners.Items.Clear()
        For Each c As Corner In m_Deed.Corners
            lstCorners.Items.Add(c.CornerNumber & ": " & Format(c.Point.X, "0.000") & ", " & Format(c.Point.Y, "0.000") & "  " & c.Description)
        Next
        With m_Deed.DeedStats
            labStats.Text = "Closure: " & Format(.Closure, "0.000") & "    Error bearing: " & .ErrorBearing & vbCrLf &
                "Area: " & Format(.Area, "0.000") & "    Acres: " & Format(.Acres, "0.0000")
        End With
    End Sub

    Private Function CallIsValid() As Boolean
        If m_Deed Is Nothing Then Return False
        If m_DeedFileIO.file_check(txtCall.Text) Then Return True
        labStatus.Text = "Not a deed call: N or S in column 1, E or W in column 13, distance from column 15."
        Return False
    End Function

    Private Sub lstFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstFiles.SelectedIndexChanged
        If lstFiles.SelectedIndex >= 0 Then OpenDeed(lstFiles.SelectedItem)
    End Sub

    Private Sub lstCalls_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstCalls.SelectedIndexChanged
        If lstCalls.SelectedIndex >= 0 Then txtCall.Text = lstCalls.SelectedItem
    End Sub

    ''' <summary>Starts a new deed at the local POB (10000, 10000), writes it under the name given and opens it.</summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        If txtFileName.Text = "" Then Exit Sub
        m_Deeds = New Deeds
        m_Deed = m_Deeds.Add("DEED1")
        m_DeedFileIO.NewDeedRunnerFile(DeedFilePath, m_Deed)
        m_DeedFileIO.SaveDeedRunnerFile(DeedFilePath, m_Deeds)
        ListDeedFiles()
        OpenDeed(txtFileName.Text)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If Not CallIsValid() Then Exit Sub
        m_Deed.DeedCalls.Add("", Nothing).DeedRunCall = txtCall.Text
        m_DeedFileIO.UpdateDeed(m_Deed)
        ShowDeed()
    End Sub

    Private Sub btnChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChange.Click
        If lstCalls.SelectedIndex < 0 OrElse Not CallIsValid() Then Exit Sub
        m_Deed.DeedCalls(lstCalls.SelectedIndex + 1).DeedRunCall = txtCall.Text
        m_DeedFileIO.UpdateDeed(m_Deed)
        ShowDeed()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lstCalls.SelectedIndex < 0 Then Exit Sub
        m_DeedFileIO.DeleteCall(m_Deed, lstCalls.SelectedIndex + 1)
        ShowDeed()
    End Sub

    ''' <summary>Writes the deed as DeedRunner 4 under the name in txtFileName.</summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If m_Deed Is Nothing OrElse txtFileName.Text = "" Then Exit Sub
        Try
            m_DeedFileIO.SaveDeedRunnerFile(DeedFilePath, m_Deeds)
        Catch ex As Exception
            labStatus.Text = "Could not save " & DeedFilePath() & ": " & ex.Message
            Exit Sub
        End Try
        ListDeedFiles()
        labStatus.Text = "Saved " & DeedFilePath()
    End Sub

    ''' <summary>The exports place the POB at the X and Y given.</summary>
    Private Sub btnCSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCSV.Click
        If m_Deed Is Nothing Then Exit Sub
        Dim t_file As String = m_DeedFolder & "\" & IO.Path.GetFileNameWithoutExtension(txtFileName.Text) & ".csv"
        m_DeedFileIO.SaveCSVFile(t_file, m_Deeds, Val(txtX.Text), Val(txtY.Text))
        labStatus.Text = "Exported " & t_file
    End Sub

    Private Sub btnDXF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDXF.Click
        If m_Deed Is Nothing Then Exit Sub
        Dim t_file As String = m_DeedFolder & "\" & IO.Path.GetFileNameWithoutExtension(txtFileName.Text) & ".dxf"
        Try
            m_DeedFileIO.SaveDXFFile(t_file, m_Deeds, Val(txtX.Text), Val(txtY.Text))
        Catch ex As Exception
            labStatus.Text = "Could not export " & t_file & ": " & ex.Message
            Exit Sub
        End Try
        labStatus.Text = "Exported " & t_file
    End Sub

    Private Sub frmDeedRunner_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent DeedRunnerClosed()
    End Sub

End Class
