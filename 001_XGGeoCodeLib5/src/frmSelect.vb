' Lets the user pick a state and then a place in it. The chosen place's coordinates are exposed as
' strings through X and Y, and whether the user cancelled is exposed through Cancel. SetPlaces
' must be called first: it stores the places and selects the first state, whose selection handler
' then fills the place list box. Place entries are underscore-separated, with the name in field 1
' and X and Y in fields 2 and 3.
Option Strict Off
Option Explicit On
Partial Friend Class frmSelect
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    Dim m_Cancel As Boolean
    Dim m_States() As String
    Dim m_Places() As String
    ''' <summary>
    ''' Holds the entries that match the current state, each at the same index as its name in
    ''' ListBox1.
    ''' </summary>
    Dim m_PList() As String
    ''' <summary>
    ''' X and Y stay "0" until a place is selected.
    ''' </summary>
    Dim m_X As String = "0"
    Dim m_Y As String = "0"
    Friend ReadOnly Property X() As String
        Get
            Return m_X
        End Get
    End Property
    Friend ReadOnly Property Y() As String
        Get
            Return m_Y
        End Get
    End Property

    Friend Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
        Set(ByVal value As Boolean)
            m_Cancel = value
        End Set
    End Property
    Friend Sub SetPlaces(ByVal argStates() As String, ByVal argPlaces() As String)
        m_States = argStates
        m_Places = argPlaces
        Dim s As String
        For Each s In m_States
            ListBox2.Items.Add(s)
        Next
        If ListBox2.Items.Count > 0 Then

            ListBox2.SelectedItem = ListBox2.Items(0)

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button2 closes without setting this, so only this button marks the selection as
        ' cancelled.
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim iCnt As Integer
        ListBox1.Items.Clear()
        Dim p() As String
        Dim s As String = ListBox2.SelectedItem.ToString.ToUpper
        Dim tx As String
        For Each tx In m_Places
            ' Prefix match ignoring case: state "NY" keeps "NY_Albany_10_20" and lists "Albany".
            ' m_PList is rewritten from index 0, not cleared.
            If tx.ToUpper.StartsWith(s) Then
                iCnt += 1
                p = tx.Split("_")
                ListBox1.Items.Add(p(1))
                ReDim Preserve m_PList(iCnt - 1)
                m_PList(iCnt - 1) = tx
            End If
        Next
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Label1.Text = ListBox1.SelectedItem.ToString.ToUpper
        Dim s As String = m_PList(ListBox1.SelectedIndex)
        If Not s Is Nothing Then
            Dim p() As String = s.Split("_")
            m_X = p(2)
            m_Y = p(3)
        End If


    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
