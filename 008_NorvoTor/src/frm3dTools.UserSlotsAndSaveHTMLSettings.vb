' Claims a free 3D user slot for the current account and saves the 3D viewer settings and
' annotations to XML. Slots are timestamp strings kept through g_Blob: a slot is free when its
' timestamp is missing or older than five minutes (fifteen for the ZT slots). Claiming a slot
' writes the current UTC time back and records the slot name in m_3dUser, m_3dProUser or m_ZTUser.
' The two functions ending in 2 keep one record per slot, named sbNNN or pbNNN, and create any
' missing records before scanning; the other two use five fixed fields on one container record.
' SaveHTMLSettings adds any missing columns to the settings file, copies the form's controls into
' its single row and writes it and the annotation grid under m_XMLFolder.
Option Explicit On
Imports NorvoTor.GalveRio

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True after claiming the lowest-numbered free "sb" slot from 1 to m_3dUserCount, with
    ''' its name left in m_3dUser. Returns False when every slot is held or the count is zero or
    ''' less.
    ''' </summary>
    Private Function CheckUserAvailability2() As Boolean

        'This is for the new super-beefy VM available

        Dim users As List(Of GoActiveUsers)
        ' One snapshot of the account's slot records, used only by the first pass; records added
        ' in that pass reach the store but not this list.
        users = g_Blob.QueryGoActiveUsers(g_Acct)

        Dim intSB As Integer
        For intSB = 1 To m_3dUserCount
            ' The slot number is padded to three digits, so intSB 7 gives "sb007"; stored names
            ' are lower-cased before comparing, so "SB007" also matches.
            Dim sb As String = "sb" & Format(intSB, "000")
            Dim bFound As Boolean = False
            For Each itmUser As GoActiveUsers In users
                Dim strslot As String = itmUser.ProductSlot
                If strslot.ToLower.StartsWith("sb") Then
                    If strslot.ToLower = sb Then
                        bFound = True
                        Exit For
                    End If
                End If
            Next
            ' Adds slot names with no record so that the second pass can query each one by name.
            If bFound = False Then
                g_Blob.AddGoActiveUser(g_Acct, sb)
            End If
        Next

        ' The second pass walks slots in ascending order, so the lowest-numbered free slot is the
        ' one claimed.
        For intSB = 1 To m_3dUserCount
            Dim strProduct As String = "sb" & Format(intSB, "000")

            Dim goau As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, strProduct)
            'This product has never been used
            If goau Is Nothing = False Then
                ' A record with no heartbeat has never been claimed and is taken at once.
                If goau.Heartbeat Is Nothing = True Then
                    m_3dUser = goau.ProductSlot
                    ' The heartbeat is a UTC time stored as a string in the current culture's
                    ' format, and CDate reads it back with the same culture below.
                    goau.Heartbeat = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoActiveUser(goau)
                    Return True
                Else
                    Dim dd As Date = CDate(goau.Heartbeat)
                    Dim DM As Long

                    ' Both times are UTC. With a heartbeat of 10:00 and a current time of 10:06,
                    ' DM is 6 > 5 and the slot is reclaimed; at 10:05, DM is 5 and the slot stays
                    ' held.
                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 5 Then
                        m_3dUser = goau.ProductSlot
                        goau.Heartbeat = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoActiveUser(goau)
                        Return True
                    End If
                End If
            End If
            ' Each claim returns at once, so m_3dUser can only be non-empty here if it held a
            ' value before the call; in that case the scan stops after slot 1.
            If m_3dUser = "" Then
                Continue For
            Else
                Exit For
            End If
        Next

        ' Reached when no slot up to the count is free.
        Return False

    End Function

    ''' <summary>
    ''' Same two-pass scheme as CheckUserAvailability2, applied to "pb" slots 1 to m_3dProCount; a
    ''' claimed slot name goes into m_3dProUser.
    ''' </summary>
    Private Function CheckProUserAvailability2() As Boolean

        'This is for the new super-beefy VM available

        Dim users As List(Of GoActiveUsers)
        users = g_Blob.QueryGoActiveUsers(g_Acct)

        Dim intSB As Integer
        For intSB = 1 To m_3dProCount
            ' For example, intSB 12 gives "pb012".
            Dim sb As String = "pb" & Format(intSB, "000")
            Dim bFound As Boolean = False
            For Each itmUser As GoActiveUsers In users
                Dim strslot As String = itmUser.ProductSlot
                If strslot.ToLower.StartsWith("pb") Then
                    If strslot.ToLower = sb Then
                        bFound = True
                        Exit For
                    End If
                End If
            Next
            If bFound = False Then
                g_Blob.AddGoActiveUser(g_Acct, sb)
            End If
        Next

        For intSB = 1 To m_3dProCount
            Dim strProduct As String = "pb" & Format(intSB, "000")

            Dim goau As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, strProduct)
            'This product has never been used
            If goau Is Nothing = False Then
                If goau.Heartbeat Is Nothing = True Then
                    m_3dProUser = goau.ProductSlot
                    goau.Heartbeat = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoActiveUser(goau)
                    Return True
                Else
                    Dim dd As Date = CDate(goau.Heartbeat)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    ' Same five-minute rule as the sb slots.
                    If DM > 5 Then
                        m_3dProUser = goau.ProductSlot
                        goau.Heartbeat = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoActiveUser(goau)
                        Return True
                    End If
                End If
            End If
            If m_3dUser = "" Then
                Continue For
            Else
                Exit For
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Uses one container record for the account and g_GoUID, holding up to five fixed timestamp
    ''' fields. m_3dUserCount decides how many of fields 2 to 5 are examined, in order. The first
    ''' free field is claimed and its name goes into m_3dUser.
    ''' </summary>
    Private Function CheckUserAvailability() As Boolean

        Dim goe As GoContainerEntity = g_Blob.QueryGoUser(g_Acct, g_GoUID)
        Dim intUserCount As Integer = m_3dUserCount
        ' With no container record, nothing is claimed and the method returns False.
        If goe Is Nothing = False Then

            ' Field 1 is examined whenever the record exists, even if m_3dUserCount is 0 or less.
            If goe.User3d1 Is Nothing Then
                m_3dUser = "user3d1"
                goe.User3d1 = DateTime.Now.ToUniversalTime.ToString
                ' Each field has its own update method, so the call must match the field that was
                ' just set.
                g_Blob.UpdateGoContainer3dUser1(goe)
                Return True
            Else
                Dim dd As Date = CDate(goe.User3d1)
                Dim DM As Long

                DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                ' A claim older than five minutes is treated as abandoned; for example, a gap of 6
                ' minutes frees the field and a gap of 5 does not.
                If DM > 5 Then
                    m_3dUser = "user3d1"
                    goe.User3d1 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser1(goe)
                    Return True
                End If
            End If

            ' For example, a count of 3 examines fields 1 to 3 and never looks at fields 4 and 5.
            If intUserCount >= 2 Then
                If goe.User3d2 Is Nothing Then
                    m_3dUser = "user3d2"
                    goe.User3d2 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser2(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.User3d2)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 5 Then
                        m_3dUser = "user3d2"
                        goe.User3d2 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainer3dUser2(goe)
                        Return True
                    End If
                End If
            End If

            If intUserCount >= 3 Then
                If goe.User3d3 Is Nothing Then
                    m_3dUser = "user3d3"
                    goe.User3d3 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser3(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.User3d3)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 5 Then
                        m_3dUser = "user3d3"
                        goe.User3d3 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainer3dUser3(goe)
                        Return True
                    End If
                End If
            End If
            If intUserCount >= 4 Then
                If goe.User3d4 Is Nothing Then
                    m_3dUser = "user3d4"
                    goe.User3d4 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser4(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.User3d4)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 5 Then
                        m_3dUser = "user3d4"
                        goe.User3d4 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainer3dUser4(goe)
                        Return True
                    End If
                End If
            End If

            If intUserCount >= 5 Then
                If goe.User3d5 Is Nothing Then
                    m_3dUser = "user3d5"
                    goe.User3d5 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser5(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.User3d5)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 5 Then
                        m_3dUser = "user3d5"
                        goe.User3d5 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainer3dUser5(goe)
                        Return True
                    End If
                End If
            End If
        End If

        ' Returns False when the record is missing or every allowed field was claimed within the
        ' last five minutes.
        Return False

    End Function

    ''' <summary>
    ''' Same fixed-field scheme as CheckUserAvailability, but uses the five ZT fields, m_ZTUserCount
    ''' and m_ZTUser, and holds a claim for fifteen minutes instead of five.
    ''' </summary>
    Private Function CheckUserZTAvailability() As Boolean

        Dim goe As GoContainerEntity = g_Blob.QueryGoUser(g_Acct, g_GoUID)
        Dim intUserCount As Integer = m_ZTUserCount
        ' Unlike the 3D check, a count of zero clears m_ZTUser and claims nothing, not even field
        ' 1.
        If intUserCount = 0 Then
            m_ZTUser = ""
            Return False
        End If
        If goe Is Nothing = False Then

            If goe.UserZT1 Is Nothing Then
                m_ZTUser = "userZT1"
                goe.UserZT1 = DateTime.Now.ToUniversalTime.ToString
                g_Blob.UpdateGoContainerZTUser1(goe)
                Return True
            Else
                Dim dd As Date = CDate(goe.UserZT1)
                Dim DM As Long

                DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                ' Example: a heartbeat of 10:00 checked at 10:16 gives 16 > 15 and is reclaimed;
                ' checked at 10:15 it gives 15 and stays held.
                If DM > 15 Then
                    m_ZTUser = "userZT1"
                    goe.UserZT1 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainerZTUser1(goe)
                    Return True
                End If
            End If

            If intUserCount >= 2 Then
                If goe.UserZT2 Is Nothing Then
                    m_ZTUser = "userZT2"
                    goe.UserZT2 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainerZTUser2(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.UserZT2)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 15 Then
                        m_ZTUser = "userZT2"
                        goe.UserZT2 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainerZTUser2(goe)
                        Return True
                    End If
                End If
            End If

            If intUserCount >= 3 Then
                If goe.UserZT3 Is Nothing Then
                    m_ZTUser = "userZT3"
                    goe.UserZT3 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainerZTUser3(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.UserZT3)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 15 Then
                        m_ZTUser = "userZT3"
                        goe.UserZT3 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainerZTUser3(goe)
                        Return True
                    End If
                End If
            End If
            If intUserCount >= 4 Then
                If goe.UserZT4 Is Nothing Then
                    m_ZTUser = "userZT4"
                    goe.UserZT4 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainerZTUser4(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.UserZT4)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 15 Then
                        m_ZTUser = "userZT4"
                        goe.UserZT4 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainerZTUser4(goe)
                        Return True
                    End If
                End If
            End If

            If intUserCount >= 5 Then
                If goe.UserZT5 Is Nothing Then
                    m_ZTUser = "userZT5"
                    goe.UserZT5 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainerZTUser5(goe)
                    Return True
                Else
                    Dim dd As Date = CDate(goe.UserZT5)
                    Dim DM As Long

                    DM = DateDiff(DateInterval.Minute, dd, DateTime.UtcNow)

                    If DM > 15 Then
                        m_ZTUser = "userZT5"
                        goe.UserZT5 = DateTime.Now.ToUniversalTime.ToString
                        g_Blob.UpdateGoContainerZTUser5(goe)
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads 3d_settings.xml, fills its first row from the form's controls and writes it back, then
    ''' saves the annotation grid to 3d_annotations.xml in the same folder.
    ''' </summary>
    Private Sub SaveHTMLSettings()

        ' With no folder set, neither file is read or written.
        If m_XMLFolder = "" Then
            Exit Sub
        End If

        Dim ds As New DataSet
        ' ReadSchema restores the column types from the schema embedded in the file. The file must
        ' exist, and its first table needs at least one row, or Rows(0) throws.
        ds.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)
        Dim dTR As DataRow
        dTR = ds.Tables(0).Rows(0)

        ' Columns missing from older settings files are added with defaults. Each group is keyed
        ' by its first column, so a file that has the key column but lacks a later one in the
        ' group gets no repair for it.
        If Not DataTableColumnExists(ds.Tables(0), "opacity") Then
            ' Columns added without a type are String, so numeric defaults are stored as text; for
            ' example, 1.4 becomes "1.4".
            ds.Tables(0).Columns.Add("opacity")
            dTR.Item("opacity") = "15"
        End If
        If Not DataTableColumnExists(ds.Tables(0), "edlradius") Then
            ds.Tables(0).Columns.Add("edlradius")
            dTR.Item("edlradius") = 1.4
            ds.Tables(0).Columns.Add("edlstrength")
            dTR.Item("edlstrength") = 1.4
        End If
        If Not DataTableColumnExists(ds.Tables(0), "matgradient") Then
            ds.Tables(0).Columns.Add("matgradient")
            dTR.Item("matgradient") = "GRAYSCALE"
        End If
        If Not DataTableColumnExists(ds.Tables(0), "gamma") Then
            ds.Tables(0).Columns.Add("gamma")
            dTR.Item("gamma") = 1
            ds.Tables(0).Columns.Add("brightness")
            dTR.Item("brightness") = 0
            ds.Tables(0).Columns.Add("contrast")
            dTR.Item("brightness") = 0
        End If
        If Not DataTableColumnExists(ds.Tables(0), "intgamma") Then
            ds.Tables(0).Columns.Add("intgamma")
            dTR.Item("intgamma") = 1
            ds.Tables(0).Columns.Add("intbrightness")
            dTR.Item("intbrightness") = 0
            ds.Tables(0).Columns.Add("intcontrast")
            dTR.Item("intbrightness") = 0
            ds.Tables(0).Columns.Add("intmin")
            dTR.Item("intmin") = 0
            ds.Tables(0).Columns.Add("intmax")
            dTR.Item("intmax") = 64000
        End If
        If Not DataTableColumnExists(ds.Tables(0), "punits") Then
            ds.Tables(0).Columns.Add("punits")
            dTR.Item("punits") = "feet"
        End If
        If Not DataTableColumnExists(ds.Tables(0), "clipmode") Then
            ds.Tables(0).Columns.Add("clipmode")
            dTR.Item("clipmode") = "HIGHLIGHT_INSIDE"
        End If

        ' These columns are expected in every settings file; they are set outside any Try, so a
        ' missing one throws out of the method before anything is written.
        dTR.Item("doc_name") = txtDocName.Text
        dTR.Item("descriptions") = txtDocDesc.Text
        dTR.Item("background") = cboBackground.Text
        dTR.Item("length_unit") = cboLengthUnit.Text
        dTR.Item("point_budget") = cboPointBudget.Text
        dTR.Item("fov") = NumericUpDown1.Value.ToString
        dTR.Item("edl") = chkEDL.Checked.ToString.ToLower
        dTR.Item("colortype") = cboColorType.Text
        dTR.Item("sizetype") = cboSizeType.Text
        dTR.Item("pointsize") = txtPointSize.Text
        dTR.Item("camera_position") = txtCameraPosition.Text
        dTR.Item("camera_target") = txtCameraTarget.Text
        dTR.Item("opacity") = NumericUpDown3.Value.ToString
        dTR.Item("clip_volume") = chkVolume.Checked.ToString.ToLower
        dTR.Item("volume_position") = txtVolumePosition.Text
        dTR.Item("volume_scale") = txtVolumeScale.Text
        dTR.Item("volume_rotation") = txtVolumeRotation.Text
        dTR.Item("volume_visible") = chkVolumeVisible.Checked.ToString.ToLower
        dTR.Item("pointcloud") = cboPointCloud.Text
        dTR.Item("addlist") = txtPointCloudList.Text
        dTR.Item("htmin") = txtHtMin.Text
        dTR.Item("htmax") = txtHtMax.Text

        ' Each optional group is set inside its own Try, so a failure leaves that group's value
        ' from the file or the default above, and the rest of the save continues.
        Try
            dTR.Item("punits") = cboPointUnits.Text
        Catch ex As Exception

        End Try
        Try
            dTR.Item("edlstrength") = txtEDLStrength.Text
            dTR.Item("edlradius") = txtEDLRadius.Text
        Catch ex As Exception

        End Try
        Try
            dTR.Item("matgradient") = cboMatGradient.Text
        Catch ex As Exception

        End Try

        Try
            dTR.Item("gamma") = txtGamma.Text
            dTR.Item("brightness") = txtBrightness.Text
            dTR.Item("contrast") = txtContrast.Text
        Catch ex As Exception

        End Try
        Try
            dTR.Item("intgamma") = txtIntGamma.Text
            dTR.Item("intbrightness") = txtIntBrightness.Text
            dTR.Item("intcontrast") = txtintContrast.Text
            dTR.Item("intmin") = txtIntMin.Text
            dTR.Item("intmax") = txtIntMax.Text
        Catch ex As Exception

        End Try

        Try
            ' Val reads the leading number of the text, so "12.5m" is saved as "12.5" and "abc" as
            ' "0". No zposition column is added above, so a file without one makes this assignment
            ' throw, and the Catch skips it.
            dTR.Item("zposition") = Val(txtZDefault.Text).ToString
        Catch ex As Exception

        End Try

        ' WriteSchema embeds the schema, so the next ReadXml with ReadSchema sees every column,
        ' including the ones added in this call.
        ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)

        Dim da As New DataSet
        ' The grid must be bound directly to a DataTable; any other kind of data source makes the
        ' CType throw.
        Dim dt As DataTable = CType(DataGridView1.DataSource, DataTable)
        ' A copy is added because a DataTable can belong to only one DataSet, and the grid's bound
        ' table may already belong to one.
        da.Tables.Add(dt.Copy)
        da.WriteXml(m_XMLFolder & "\3d_annotations.xml", XmlWriteMode.WriteSchema)

    End Sub

End Class
