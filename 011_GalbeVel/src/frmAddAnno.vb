''' <summary>
''' A dialog that collects an annotation's coordinates and its camera position and target, and
''' reports through Cancel whether the user confirmed. Button1 clears the cancel flag before closing
''' and Button2 sets it, so the caller reads Cancel after the form closes. Camera values are either
''' copied from g_frmPub's camera fields or parsed from clipboard text. Parsed values are rewritten
''' as comma-separated numbers in invariant culture.
''' </summary>
Public Class frmAddAnno

    ''' <summary>
    ''' Starts True, so closing the form without Button1 counts as a cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub frmAddAnno_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = False
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'get position and target from camera tool
        txtCameraPosition.Text = g_frmPub.txtCamPosition.Text
        txtCameraTarget.Text = g_frmPub.txtCamTarget.Text

    End Sub

    Private Sub txtXYZ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYZ.TextChanged
        Dim ar() As String = txtXYZ.Text.Split(",")
        ' Text that already has three comma-separated parts is left alone; otherwise tabs become
        ' commas and the result is kept only if it gives three parts. For example, "1<tab>2<tab>3"
        ' becomes "1,2,3", and the re-fired event then exits here.
        If ar.Length = 3 Then Exit Sub
        Dim newTxt As String = txtXYZ.Text.Replace(vbTab, ",")
        ar = newTxt.Split(",")
        If ar.Length = 3 Then
            txtXYZ.Text = newTxt
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        txtPaste.Text = ""
        Try
            Dim sTxt As String = Clipboard.GetText()
            txtPaste.Text = sTxt
            'is it from the scene? assume yes
            Dim arPos() As String = sTxt.Split(":")
            If arPos.Length >= 3 Then 'ok
                Dim camPos As String = arPos(1).Trim 'assume
                camPos = camPos.ToLower.Replace("camera target", "")
                Dim camTrg As String = arPos(2).Trim
                Dim ar() As String = camPos.Split(",")
                If ar.Length = 3 Then
                    Dim x, y, z As Double
                    ' Val reads the leading number and gives 0 for non-numeric text. Invariant
                    ' formatting then writes "." as the decimal point in any locale.
                    x = Val(ar(0))
                    y = Val(ar(1))
                    z = Val(ar(2))
                    camPos = x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & z.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    txtCameraPosition.Text = camPos.Replace(" ", "") ' tried paste this before and has tabs?
                End If
                ' The target is parsed the same way and is left unchanged unless it has exactly
                ' three parts.
                ar = camTrg.Split(",")
                If ar.Length = 3 Then
                    Dim x, y, z As Double
                    x = Val(ar(0))
                    y = Val(ar(1))
                    z = Val(ar(2))
                    camTrg = x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & z.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    txtCameraTarget.Text = camTrg.Replace(" ", "")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPaste_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPaste.TextChanged

    End Sub
End Class
