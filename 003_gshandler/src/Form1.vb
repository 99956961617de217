''' <summary>
''' Works out where a viewer program is installed and launches it for the path given on the command
''' line, all within the constructor, so the form never appears. The OSGeo4W64 folder comes from a
''' default under My Documents, a saved registry setting, or the first line of localfolder.txt under
''' common application data, in that order of preference. The constructor derives gsviewer.exe from
''' that folder's parent and stores it in the shared g_GsViewerExe, which OpenGSViewer reads
''' afterwards, so that value must be set before OpenGSViewer is called.
''' </summary>
Public Class Form1

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim ampath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\DalneRex Go"

        ' This default stands unless the registry or the settings file supplies another folder.
        txtOSGEO.Text = ampath & "\OSGeo4W64"

            'First check registry entry 
            Dim regdata As String = GetSetting("DalneRex GO", "AM Tools", "OSGEO", "")

            ' GetSetting returns the "" default when nothing was saved, and that is the only case
            ' that falls through to the settings file.
            If regdata <> "" Then
                If regdata.ToLower <> txtOSGEO.Text.ToLower Then
                    txtOSGEO.Text = regdata            'Use settings from registry as they should have been set this way from the last shellextension execution.
                End If

            Else        'else try settings file in allusers 
                Dim tmppath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
                tmppath = tmppath & "\IxtaVik"
                CreateFolder(tmppath)
                Dim stxt As String = ""

                Try
                    ' Only the first line is kept, so "D:\Data" followed by CRLF gives "D:\Data";
                    ' a missing or unreadable file leaves stxt empty and keeps the default.
                    stxt = System.IO.File.ReadAllText(tmppath & "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)

                Catch ex As Exception
                End Try


                If stxt <> "" Then
                    txtOSGEO.Text = stxt & "\OSGeo4W64"

                Else

                End If

            End If

        'now locate gsViewer.exe     
        Try

            Dim osgeoName As String
            Dim osgeoParent As String

            ' Splitting at the last backslash makes osgeoParent the folder above OSGeo4W64.
            GetFileName(txtOSGEO.Text, osgeoName, osgeoParent)

            ' osgeoParent keeps the trailing backslash from GetFileName, so "C:\A\OSGeo4W64" gives
            ' "C:\A\programs\gsviewer\gsviewer.exe".
            g_GsViewerExe = osgeoParent & "programs\gsviewer\gsviewer.exe"
            If System.IO.File.Exists(g_GsViewerExe) Then
            Else
                ' An empty path makes OpenGSViewer do nothing, so no launch is tried for a missing
                ' viewer.
                g_GsViewerExe = ""
            End If

        Catch ex As Exception

        End Try


        'now try to open the file
        Dim astr As String = ""

        Try

            Dim allarg As String = ""
            ' The arguments are rejoined with single spaces, which rebuilds a path containing
            ' spaces that was split into several arguments.
            For Each s As String In My.Application.CommandLineArgs
                allarg = allarg & s & " "
            Next
            allarg = allarg.Trim
            TextBox1.Text = allarg
            If allarg.ToLower.EndsWith(".gshtml") Then
                Dim scp As String = allarg

                Try
                    ' The copy target is the path ending in .html. An existing copy is
                    ' overwritten, and a failed copy is ignored.
                    allarg = Replace(allarg, ".gshtml", ".html", Compare:=CompareMethod.Text)
                    System.IO.File.Copy(scp, allarg, True)
                Catch ex As Exception
                End Try
                astr = allarg

            ElseIf allarg.ToLower.EndsWith(".jpg") Or allarg.ToLower.EndsWith(".jpeg") Or allarg.ToLower.EndsWith(".html") Then
                astr = allarg
            ElseIf allarg.ToLower.EndsWith(".scenemap") Or allarg.ToLower.EndsWith(".scene3d") Then
                ' For scene files the file's text, not its path, becomes the viewer argument.
                astr = System.IO.File.ReadAllText(allarg)
            Else

                astr = allarg
            End If
        Catch ex As Exception

        End Try

        ' End runs straight after the launch, so the application exits whether or not the viewer
        ' started.
        OpenGSViewer(astr)
        End
    End Sub

    Private Sub OpenGSViewer(ByVal argS As String)
        If g_GsViewerExe = "" Then
        Else
            Dim apFileName As String
            Dim apPath As String

            GetFileName(g_GsViewerExe, apFileName, apPath)

            CreateFolder(apPath & "tmp")
            Dim tmp_imgFile As String = apPath & "tmp"


            If argS.ToLower.StartsWith("https://") Then
                tmp_imgFile = argS
            Else
                tmp_imgFile = argS
            End If


            Application.DoEvents()
            Dim psi As ProcessStartInfo = New ProcessStartInfo()
            psi.FileName = g_GsViewerExe
            psi.WorkingDirectory = apPath.TrimEnd("\"c)
            If argS = "" Then
                psi.Arguments = ""
            Else
                ' Both branches above assign argS, so the argument is passed unchanged whether or
                ' not the file exists.
                If System.IO.File.Exists(tmp_imgFile) Then
                End If

                psi.Arguments = QuoteArgument(tmp_imgFile)
            End If

            Dim proc As Process = Process.Start(psi)

            psi = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Wraps value in double quotes for a Windows command line, doubling backslashes only before a
    ''' quote or at the end, so C:\a b\ becomes "C:\a b\\" and a"b becomes "a\"b".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder()
        sb.Append(""""c)
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(""""c)
                backslashes = 0
            Else
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        ' Trailing backslashes are doubled so the closing quote is not read as escaped.
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function


End Class
