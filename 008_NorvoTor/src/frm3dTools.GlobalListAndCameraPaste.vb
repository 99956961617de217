' Lets the user manage global point clouds and publish them, and turns pasted camera text into
' viewer URL parameters. butRefreshGlobal fills lsvGlobal from the global folders. butUpdateGlobal
' then calls AddGlobal for each checked item and DeleteGlobal for each unchecked one, passing the
' folder column. AddGlobal changes shared form state (m_Data, m_SelRow, m_XMLFolder, m_FolderName)
' before it publishes, and Button13 and butRefreshDb depend on m_FolderName. butPaste fills
' txtCamPosition and txtCamTarget, which butToDoc later copies into the document fields before
' saving and publishing.
Option Strict Off
Option Explicit On

Imports NorvoTor.GalveRio
Imports System.Collections.Generic
Imports System.IO

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every chosen LAS/LAZ file into the folder in txtLocalLASPath, using the name
    ''' GetFileName returns in sName; True overwrites an earlier copy with the same name.
    ''' </summary>
    Private Sub butImportData_Click(sender As System.Object, e As System.EventArgs) Handles butImportData.Click
        Dim oDir As New OpenFileDialog
        Dim aFile As String
        Dim sName As String
        Dim sNameOnly As String
        Dim sType As String
        Dim aFileArray() As String

        oDir.Multiselect = True
        oDir.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        oDir.Filter = "Point Clouds|*.las;*.laz"

        ' Cancel imports nothing, but the dialog is still disposed and the cursor reset below.
        If oDir.ShowDialog() = Windows.Forms.DialogResult.Cancel Then

        Else
            Me.Cursor = Cursors.WaitCursor

            aFileArray = oDir.FileNames
            For Each aFile In aFileArray
                GetFileName(aFile, sName, sType)

                System.IO.File.Copy(aFile, Me.txtLocalLASPath.Text & "\" & sName, True)
            Next
        End If

        oDir.Dispose()
        oDir = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The grid is unbound first, so it stays empty when no folder is selected or the read below
    ''' throws.
    ''' </summary>
    Private Sub butRefreshDb_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshDb.Click
        Dim aSet As DataSet
        Dim sFile As String

        Me.DataGridView2.DataSource = Nothing
        If m_FolderName = "" Then
            Exit Sub

        End If

        aSet = New DataSet
        ' Cloud_3d_db.xml from m_GOUIDPath, whatever the server box says.
        sFile = m_GOUIDPath & "\Cloud_3d_db.xml"
        ' ReadSchema takes column types from the schema embedded in the file; only the first table
        ' is shown.
        aSet.ReadXml(sFile, XmlReadMode.ReadSchema)

        Me.DataGridView2.DataSource = aSet.Tables(0)

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Clipboard.SetText throws on an empty string, so an empty base URL is skipped.
        If Not String.IsNullOrEmpty(Me.txtBaseURL.Text) Then Clipboard.SetText(Me.txtBaseURL.Text)

    End Sub

    ''' <summary>
    ''' Each subfolder of the global root must hold a 3d_data.xml with at least one row and name,
    ''' folder and description columns. SubItems(1), the folder, is the key that butUpdateGlobal and
    ''' Button12 read back.
    ''' </summary>
    Private Sub butRefreshGlobal_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshGlobal.Click
        Dim aRoot As String
        Dim aFolders() As String
        Dim sFolder As String
        Dim sFile As String
        Dim aSet As DataSet
        Dim lsv As ListViewItem
        Dim aList() As String
        Dim sString As String

        Me.lsvGlobal.Items.Clear()

        aRoot = g_RootData & "\_temp\pointclouds\global"

        aFolders = IO.Directory.GetDirectories(aRoot)
        ' The converted folders are listed once, outside the loop, and matched against every
        ' global cloud.
        aList = IO.Directory.GetDirectories(m_ConvertedPath)

        For Each sFolder In aFolders
            sFile = sFolder & "\3d_data.xml"
            aSet = New DataSet
            aSet.ReadXml(sFile, XmlReadMode.ReadSchema)

            lsv = Me.lsvGlobal.Items.Add(aSet.Tables(0).Rows(0).Item("name"))
            lsv.SubItems.Add(aSet.Tables(0).Rows(0).Item("folder"))
            lsv.SubItems.Add(aSet.Tables(0).Rows(0).Item("description"))

            For Each sString In aList
                ' The last part of each converted path is compared with the folder name, so a cloud
                ' shows checked only when a converted folder of that name exists.
                If String.Equals(IO.Path.GetFileName(sString), aSet.Tables(0).Rows(0).Item("folder").ToString, StringComparison.OrdinalIgnoreCase) Then
                    lsv.Checked = True

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds one global cloud to the user's document set. It creates the local folder tree, appends
    ''' a row to m_Data, copies and rewrites the cloud's xml under m_ConvertedPath, then saves and
    ''' uploads Cloud_3d_db.xml. It then adds a tree node, selects the new row, builds the
    ''' annotation xml, publishes, and uploads cloud.js.
    ''' </summary>
    Private Sub AddGlobal(argfolder As String)
        Dim sFile As String
        Dim sGlobalFolder As String
        Dim aSet As DataSet
        Dim aNode As TreeNode
        Dim aRow As DataRow
        Dim sFolder As String
        Dim aParentNode As TreeNode
        Dim aChildNode As TreeNode
        Dim pObjList As List(Of String)
        Dim aKey As String
        Dim sRow As String

        ' Nothing is added without a 3d user or a folder name.
        If m_3dUser = "" Then
            Exit Sub

        End If

        sGlobalFolder = g_RootData & "\_temp\pointclouds\global\" & argfolder
        sFolder = argfolder

        If sFolder = "" Then
            Exit Sub

        End If

        ' An existing local folder means the cloud was already added, so repeated runs of
        ' butUpdateGlobal leave it alone.
        If Directory.Exists(txtLocalPath.Text & "\" & sFolder) = True Then
            Exit Sub

        End If

        CreateFolder(txtLocalPath.Text & "\" & sFolder)
        CreateFolder(txtLocalPath.Text & "\" & sFolder & "\3dviewer")
        CreateFolder(txtLocalPath.Text & "\" & sFolder & "\3dviewer\xml")
        CreateFolder(txtLocalPath.Text & "\" & sFolder & "\3dviewer\pointclouds")

        aSet = New DataSet
        aSet.ReadXml(sGlobalFolder & "\3d_data.xml")

        pObjList = New List(Of String)
        aChildNode = Nothing
        With aSet.Tables(0).Rows(0)

            ' The new row goes into the first table of m_Data. An empty group or reference becomes
            ' "Default", so the grouped tree below never gets an empty key.
            aRow = m_Data.Tables(0).Rows.Add
            aRow("folder") = sFolder
            aRow("name") = .Item("name")
            Me.txtDocDesc.Text = .Item("name").ToString

            aRow("group") = .Item("group").ToString
            If aRow("group") = "" Then
                aRow("group") = "Default"

            End If
            aRow("reference") = .Item("reference").ToString
            If aRow("reference") = "" Then
                aRow("reference") = "Default"

            End If
            aRow("description") = .Item("description").ToString
            aRow("created") = Date.Now
            aRow("createdby") = "global"

            ' count is given non-empty text, which gives the node image 1 in the grouped view.
            aRow("count") = "0.01 M"
            aRow("source") = .Item("source").ToString
            aRow("latitude") = .Item("latitude").ToString
            aRow("longitude") = .Item("longitude").ToString
            aRow("pub3dviewer") = True
            aRow("pub3dmedia") = True

            CreateFolder(m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder)
            sFile = sGlobalFolder & "\3d_data.xml"

            ' File.Copy without overwrite throws if the target already exists; butUpdateGlobal's
            ' Catch then writes the message to debug output and moves to the next item.
            IO.File.Copy(sFile, m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder & "\3d_data.xml")
            sFile = sGlobalFolder & "\3d_settings.xml"

            IO.File.Copy(sFile, m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder & "\3d_settings.xml")

            aSet = New DataSet
            ' The copied file is read back with its schema, and its first row is stamped with this
            ' folder, the creation time, "global" as creator and both publish flags before it is
            ' written back with its schema.
            aSet.ReadXml(m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder & "\3d_data.xml", XmlReadMode.ReadSchema)

            With aSet.Tables(0).Rows(0)

                aRow = aSet.Tables(0).Rows(0)
                aRow("folder") = sFolder
                aRow("name") = .Item("name")
                Me.txtDocDesc.Text = .Item("name").ToString

                aRow("group") = .Item("group").ToString
                If aRow("group") = "" Then
                    aRow("group") = "Default"

                End If
                aRow("reference") = .Item("reference").ToString
                If aRow("reference") = "" Then
                    aRow("reference") = "Default"

                End If
                aRow("description") = .Item("description").ToString
                aRow("created") = Date.Now
                aRow("createdby") = "global"

                aRow("count") = "0.01 M"
                aRow("source") = .Item("source").ToString
                aRow("latitude") = .Item("latitude").ToString
                aRow("longitude") = .Item("longitude").ToString
                aRow("pub3dviewer") = True
                aRow("pub3dmedia") = True

            End With

            aSet.WriteXml(m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
            ' The combined database file is only written and uploaded when m_GOUIDPath exists; the
            ' rest of the steps still run.
            If IO.Directory.Exists(m_GOUIDPath) = True Then
                m_Data.WriteXml(m_GOUIDPath & "\" & "Cloud_3d_db.xml", XmlWriteMode.WriteSchema)

                g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")

            End If

            ' View 0 is a flat list keyed by the lowercase folder. Any other view builds a
            ' three-level tree of group, then group|reference, then group|reference|name, all
            ' lowercase. For example, group "Site A", reference "Default" and name "Tower" give
            ' the keys "site a", "site a|default" and "site a|default|tower".
            If cboView.SelectedIndex = 0 Then
                aKey = aRow("name").ToString.ToLower
                aNode = treeGroup.Nodes.Add(aRow.Item("folder").ToString.ToLower, aRow.Item("name").ToString)
                aNode.Tag = aRow
                m_SelRow = aRow
                m_XMLFolder = m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder
                m_FolderName = m_SelRow.Item("folder").ToString

            Else
                sRow = aRow("group").ToString.ToLower & "|" & aRow("reference").ToString.ToLower & "|" & aRow("name").ToString.ToLower
                If pObjList.IndexOf(sRow) < 0 Then
                    pObjList.Add(sRow)

                    ' Looking up a missing key returns Nothing, which is how each level decides to
                    ' create its node.
                    aParentNode = treeGroup.Nodes(aRow.Item("group").ToString.ToLower)
                    If aParentNode Is Nothing Then
                        aParentNode = treeGroup.Nodes.Add(aRow.Item("group").ToString.ToLower, aRow.Item("group"))

                    End If

                    aChildNode = aParentNode.Nodes(aRow.Item("group").ToString.ToLower & "|" & aRow.Item("reference").ToString.ToLower)
                    If aChildNode Is Nothing Then
                        aChildNode = aParentNode.Nodes.Add(aRow.Item("group").ToString.ToLower & "|" & aRow.Item("reference").ToString.ToLower, aRow.Item("reference").ToString)

                    End If

                    aNode = aChildNode.Nodes(sRow)
                    If aNode Is Nothing Then
                        aNode = aChildNode.Nodes.Add(sRow, aRow.Item("name").ToString)
                        If aRow.Item("count").ToString <> "" Then
                            aNode.ImageIndex = 1

                        End If
                    End If

                    aNode.Tag = aRow
                    ' The new row becomes the current selection, so the steps after this act on
                    ' the cloud just added.
                    m_SelRow = aRow
                    m_XMLFolder = m_ConvertedPath & "\" & sFolder & "\3dviewer\xml\" & sFolder
                    m_FolderName = m_SelRow.Item("folder").ToString
                End If
            End If

            ' Runs only after m_SelRow, m_XMLFolder and m_FolderName point at the new cloud; the
            ' flag in chkUseLocalWebServer picks the publishing target.
            Create3d_Anno_XML()
            If Me.chkUseLocalWebServer.Checked = True Then
                PublishtoWebServer(False, False, False)

            Else

                PublishtoCloud(False, False, False, False)

            End If

            ' The cloud.js from the global folder is uploaded under 3dviewer\pointclouds\<folder>.
            g_Blob.UploadTo3d("3dviewer\pointclouds\" & sFolder, sGlobalFolder & "\cloud.js", "", "", "")

        End With
    End Sub

    ''' <summary>
    ''' Items are late-bound through Object, which Option Strict Off allows. Each item has its own
    ''' Try, so one failed add or delete does not stop the rest; errors only reach debug output.
    ''' </summary>
    Private Sub butUpdateGlobal_Click(sender As System.Object, e As System.EventArgs) Handles butUpdateGlobal.Click
        Dim aItem As Object

        Me.Cursor = Cursors.WaitCursor
        For Each aItem In Me.lsvGlobal.Items
            Try
                If aItem.checked = True Then
                    Call AddGlobal(aItem.subitems(1).text)

                Else

                    Call DeleteGlobal(aItem.subitems(1).text)

                End If
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try
        Next

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes Go3d.cfg as the user's WebID followed by one name^folder^description entry per
    ''' checked cloud, all joined by "|", for example "ID|Tower^tower01^Scan". With nothing checked
    ''' only the WebID remains. The text is encrypted, and the old file is deleted before the new
    ''' one is written.
    ''' </summary>
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        Dim sFile As String
        Dim sString As String
        Dim aItem As ListViewItem
        Dim sTemp As String

        sFile = g_RootData & "\_gotools\Go3d.cfg"
        sString = ""
        sString = sString & g_Blob.GoUser.WebID() & "|"
        For Each aItem In Me.lsvGlobal.CheckedItems
            sTemp = aItem.Text & "^" & aItem.SubItems(1).Text & "^" & aItem.SubItems(2).Text
            sString = sString & sTemp & "|"

        Next
        ' TrimEnd strips the separator added after the last entry; Option Strict Off lets the
        ' one-character string convert to a Char.
        sString = sString.TrimEnd("|")


        sString = Encrypt(sString, "<encryption-key>")
        DeleteFile2(sFile)
        IO.File.WriteAllText(sFile, sString)

    End Sub

    ''' <summary>
    ''' Uploads the tour files under a fixed local folder to the public container. Each file goes to
    ''' 3d/&lt;m_FolderName&gt;/tour/ followed by its folder path relative to that root. Files
    ''' ending in .exe or .bz2 are skipped, and so is any path without a \selnoro_demo\ segment.
    ''' </summary>
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        Dim sContainer As String
        Dim bRet As Boolean
        Dim sCloudFile As String
        Dim aDirs As clsSearchDirs
        Dim aFile As String
        Dim bDemo As Boolean
        Dim bFirst As Boolean
        Dim bDesktop As Boolean
        Dim bViewer As Boolean
        Dim sSuffix As String
        Dim sLocal As String
        Dim sFolder As String
        Dim sPath As String
        Dim sURL As String

        Call g_Blob.CreatePubContainer()

        sLocal = "C:\Users\jsmith\Dropbox\IxtaVik\Documentation\360Images"
        aDirs = New clsSearchDirs
        aDirs.SearchDirs(sLocal)

        bFirst = True
        bDesktop = False
        bViewer = False
        For Each aFile In aDirs.DirList
            bRet = True
            If aFile.ToLower.EndsWith(".exe") Or aFile.EndsWith(".bz2") Then
                bRet = False
            End If

            If aFile.ToLower.Contains("\selnoro_demo\") Then

            Else
                bRet = False

            End If

            If bRet = True Then
                sFolder = ""
                sCloudFile = ""
                ' GetFileName receives the lowercased path, so the second value it returns can
                ' have the lowercased root removed. For example, "<root>\selnoro_demo\img" becomes
                ' "selnoro_demo\img", then "selnoro_demo/img", then
                ' "3d/<folder>/tour/selnoro_demo/img".
                GetFileName(aFile.ToLower, sCloudFile, sFolder)
                sSuffix = sFolder.Replace(sLocal.ToLower, "")
                sSuffix = sSuffix.Trim("\")
                sSuffix = sSuffix.Replace("\", "/")
                sSuffix = "3d/" & m_FolderName & "/tour/" & sSuffix
                ' Extension tests ignore casing, so ".JPG" gets the jpeg content type.
                If aFile.ToLower.EndsWith(".css") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "text/css", "")

                ElseIf aFile.ToLower.EndsWith(".svg") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "image/svg+xml", "")

                ElseIf aFile.ToLower.EndsWith(".jpg") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "image/jpeg", "")

                ElseIf aFile.ToLower.EndsWith(".jpeg") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "image/jpeg", "")


                ElseIf aFile.ToLower.EndsWith(".html") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "text/html", "")

                ElseIf aFile.ToLower.EndsWith(".htm") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "text/html", "")


                ElseIf aFile.EndsWith(".xml") Then
                    ' xml, js and any other type are uploaded with an empty content type.
                    g_Blob.UploadToPub(sSuffix, aFile, "", "", "")

                ElseIf aFile.EndsWith(".js") Then
                    g_Blob.UploadToPub(sSuffix, aFile, "", "", "")

                Else
                    g_Blob.UploadToPub(sSuffix, aFile, "", "", "")

                End If

            End If
        Next

        aDirs = Nothing

        ' The tour address is built from GoUID and m_FolderName and is only written to debug
        ' output.
        sPath = "https://pubstore.example/" & g_Blob.GoUID & "-pub/3d/" & m_FolderName & "/tour/lwc_tour"

        Debug.WriteLine(sPath)

    End Sub

    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click

    End Sub
    ''' <summary>
    ''' Deletes the blobs of one fixed point-cloud folder, level by level: the folder itself,
    ''' data/r, each subfolder of data/r, and each subfolder of those. Each level has its own query,
    ''' so nothing deeper than two folder levels below data/r is reached.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim aList As List(Of GoCloudBlob)
        Dim aItem As GoCloudBlob
        Dim aFolder As String
        Dim aItem2 As GoCloudBlob
        Dim bRet As Boolean
        Dim bFileFound As Boolean
        Dim sKey As String
        Dim aPubList As List(Of String)
        Dim sPubFolder As String
        Dim sFolder As String


        sFolder = "187073f2-aae4-4610-aed3-b543335a8d40"
        aList = g_Blob.QueryBlobsPnts("pointclouds/" & sFolder)
        For Each aItem In aList
            aItem.Blob.Delete()

        Next

        aList = g_Blob.QueryBlobsPnts("pointclouds/" & sFolder & "/data/r")
        For Each aItem In aList
            aItem.Blob.Delete()

        Next

        aPubList = g_Blob.QueryBlobsFolders3dPnts("pointclouds/" & sFolder & "/data/r")
        For Each aFolder In aPubList
            aList = g_Blob.QueryBlobsPnts("pointclouds/" & sFolder & "/data/r/" & aFolder)
            For Each aItem In aList
                aItem.Blob.Delete()

            Next

            ' Assigning a new list to aPubList does not affect the outer For Each, which keeps
            ' iterating the list it started with.
            aPubList = g_Blob.QueryBlobsFolders3dPnts("pointclouds/" & sFolder & "/data/r/" & aFolder)
            For Each sPubFolder In aPubList
                aList = g_Blob.QueryBlobsPnts("pointclouds/" & sFolder & "/data/r/" & aFolder & "/" & sPubFolder)
                For Each aItem2 In aList
                    aItem2.Blob.Delete()

                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Keeps txtPointCloudList as a comma list of checked cloud names. A checked name is first
    ''' removed and then appended, so it appears once and moves to the end: "a,b" with "a" checked
    ''' becomes "b,a". The comma trims keep an empty list from starting with a comma, so "" plus
    ''' ",a" ends as "a".
    ''' </summary>
    Private Sub lsvPointClouds_ItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lsvPointClouds.ItemChecked
        If e.Item.Checked = True Then
            Me.txtPointCloudList.Text = txtPointCloudList.Text.TrimEnd(",")
            Me.txtPointCloudList.Text = RemoveListEntry(Me.txtPointCloudList.Text, e.Item.Text)
            Me.txtPointCloudList.Text = Me.txtPointCloudList.Text.Trim(",")
            txtPointCloudList.Text = txtPointCloudList.Text & "," & e.Item.Text

        Else
            txtPointCloudList.Text = RemoveListEntry(txtPointCloudList.Text, e.Item.Text)

        End If

        txtPointCloudList.Text = txtPointCloudList.Text.Trim(",")

    End Sub

    ''' <summary>
    ''' Removes every entry that matches exactly, with case counted. An empty list splits to one
    ''' empty entry and joins back to "".
    ''' </summary>
    Private Function RemoveListEntry(sList As String, sEntry As String) As String
        Dim aEntries As New List(Of String)(sList.Split(","c))
        aEntries.RemoveAll(Function(s) s = sEntry)
        Return String.Join(",", aEntries)
    End Function

    ''' <summary>
    ''' Expects clipboard text with at least three colon-separated parts: part 1, with "camera
    ''' target" removed, is the position, and part 2 is the target. For example, "Camera position:
    ''' 1.5, 2, 3 Camera target: 4,5,6" gives position "1.5,2,3" and target "4,5,6". The URL then
    ''' becomes txtURL followed by "&amp;o=1.5,2,3&amp;t=4,5,6".
    ''' </summary>
    Private Sub butPaste_Click(sender As System.Object, e As System.EventArgs) Handles butPaste.Click
        Dim sText As String
        Dim aParts() As String
        Dim aParts2() As String
        Dim sType As String
        Dim sView As String
        Dim sPosition As String
        Dim sTarget As String
        Dim dVal As Double
        Dim dVal2 As Double
        Dim dVal3 As Double

        txtPasteCamera.Text = ""
        txtCamPosition.Text = ""
        txtCamTarget.Text = ""
        txtURLParameters.Text = ""

        ' Any exception is swallowed, leaving the boxes cleared or only partly filled.
        Try
            sText = Clipboard.GetText()
            txtPasteCamera.Text = sText

            aParts = sText.Split(":")
            If aParts.Length >= 3 Then
                sType = aParts(1).Trim

                sView = sType.ToLower.Replace("camera target", "")
                sTarget = aParts(2).Trim
                aParts = sView.Split(",")
                If aParts.Length = 3 Then
                    ' Val ignores blanks and always reads a dot as the decimal point, and
                    ' invariant ToString writes one back, so the output does not depend on the
                    ' system culture. A part that does not split into three values leaves its box
                    ' empty, and the URL then gets an empty o= or t= value.
                    dVal = Val(aParts(0))
                    dVal2 = Val(aParts(1))
                    dVal3 = Val(aParts(2))

                    sView = dVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & dVal2.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & dVal3.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    txtCamPosition.Text = sView.Replace(" ", "")

                End If
                aParts2 = sTarget.Split(",")
                If aParts2.Length = 3 Then
                    dVal = Val(aParts2(0))
                    dVal2 = Val(aParts2(1))
                    dVal3 = Val(aParts2(2))

                    sTarget = dVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & dVal2.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & dVal3.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    txtCamTarget.Text = sTarget.Replace(" ", "")

                End If
                sPosition = Me.txtURL.Text & "&o=" & txtCamPosition.Text & "&t=" & txtCamTarget.Text
                sPosition = sPosition.Replace(" ", "")

                txtURLParameters.Text = sPosition

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The camera values are copied into the document fields before SaveHTMLSettings, so the saved
    ''' and published settings include them.
    ''' </summary>
    Private Sub butToDoc_Click(sender As System.Object, e As System.EventArgs) Handles butToDoc.Click

        txtCameraPosition.Text = txtCamPosition.Text
        txtCameraTarget.Text = txtCamTarget.Text

        SaveHTMLSettings()

        If Me.chkUseLocalWebServer.Checked = True Then
            PublishtoWebServer(True, True, False)

        Else
            PublishtoCloud(True, True, False, False)

        End If
    End Sub

    Private Sub LinkCopy2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkCopy2.LinkClicked
        Try
            ' SetText throws on empty text; that and any other clipboard error are ignored.
            Clipboard.SetText(Me.txtURLParameters.Text)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' UseShellExecute opens the web page in the default browser; Dispose releases only the Process
    ''' object, not the browser.
    ''' </summary>
    Private Sub linkAMTools_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkAMTools.LinkClicked
        Dim aProc As System.Diagnostics.Process

        aProc = New Process
        aProc.StartInfo.FileName = "https://vendor.example/site/pub/downloads"
        aProc.StartInfo.UseShellExecute = True

        aProc.Start()
        aProc.Dispose()
        aProc = Nothing

    End Sub

    ''' <summary>
    ''' Opens the help page the same way as linkAMTools, through the shell and the default browser.
    ''' </summary>
    Private Sub butHelp_Click(sender As System.Object, e As System.EventArgs) Handles butHelp.ButtonClick
        Dim aProc As System.Diagnostics.Process

        aProc = New Process
        aProc.StartInfo.FileName = "https://vendor.example/site/pub/help"
        aProc.StartInfo.UseShellExecute = True

        aProc.Start()
        aProc.Dispose()
        aProc = Nothing

    End Sub

End Class
