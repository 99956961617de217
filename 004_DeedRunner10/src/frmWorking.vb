''' <summary>
''' Shows how long work has been running while the form is open. The constructor starts a stopwatch
''' and a 500 ms timer and sets the wait cursor. Each tick stores the elapsed time as whole seconds
''' in an Integer, then shows it as minutes to two decimals, so 90,400 ms shows as 1.50 minutes.
''' Closing stops the timer.
''' </summary>
Public Class frmWorking

#Region "Members"
    Private WithEvents m_timer As New Timer
    Private m_Watch As New Stopwatch
#End Region

#Region "Constructor"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_timer.Interval = 500

        m_Watch.Start()

        m_timer.Enabled = True

        Me.Cursor = Cursors.WaitCursor

    End Sub

#End Region

#Region "Events"

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        Dim SecondsElapsed As Integer

        SecondsElapsed = m_Watch.ElapsedMilliseconds

        SecondsElapsed = SecondsElapsed / 1000

        labTime.Text = Format(SecondsElapsed / 60, "0.00") & " minutes"

    End Sub

    Private Sub frmWorking_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            m_timer.Enabled = False

            m_timer = Nothing

            m_Watch = Nothing

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
