''' <summary>Edits one hotspot row; Delete asks for the row to be removed.</summary>
Public Class frmHotSpotEditor
    ''' <summary>
    ''' Stays True unless OK or Delete is pressed, so closing the window any other way reads as
    ''' cancelled.
    ''' </summary>
    Friend Cancel As Boolean = True
    Friend Delete As Boolean = False
    Private m_PickX As Double
    Private m_PickY As Double
    ''' <summary>
    ''' Use Pick does nothing until SetXY has supplied a position.
    ''' </summary>
    Private m_HasPick As Boolean = False

    ''' <summary>The picked map position; Use Pick puts it into txtX and txtY.</summary>
    Friend Sub SetXY(ByVal argX As Double, ByVal argY As Double)
        m_PickX = argX
        m_PickY = argY
        m_HasPick = True
    End Sub

    Private Sub butUsePick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUsePick.Click
        If Not m_HasPick Then Exit Sub
        ' The invariant culture writes a period as the decimal separator.
        txtX.Text = m_PickX.ToString(Globalization.CultureInfo.InvariantCulture)
        txtY.Text = m_PickY.ToString(Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Cancel = False
        Me.Close()
    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        ' Delete also clears Cancel, so a caller sees Cancel False with Delete True and has to
        ' check Delete to tell a removal from an edit.
        Cancel = False
        Delete = True
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Cancel = True
        Me.Close()
    End Sub
End Class
