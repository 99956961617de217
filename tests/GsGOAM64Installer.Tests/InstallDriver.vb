Imports System.IO

''' <summary>
''' Started by InstallerTests.InstallsFromThePackagesFolder as a copy beside its packages folder, since the
''' installer takes the packages from the folder of the program that runs. It opens Form1 (its data folder
''' choice left as it starts), presses Install and answers the installer's message with OK, writing its text out.
''' </summary>
Module InstallDriver

    Sub Main(ByVal args() As String)
        Dim f As New Form1
        f.Show()

        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick,
            Sub()
                For Each msg As Form In Application.OpenForms
                    If TypeOf msg Is frmMessage Then
                        answer.Stop()
                        Console.WriteLine(CType(msg, frmMessage).Label1.Text)
                        CType(msg, frmMessage).Button2.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        answer.Start()

        f.Button1.PerformClick()
        Console.WriteLine("installer closed: " & f.IsDisposed)
    End Sub

End Module
