Imports System.IO
Imports System.Reflection
Imports NorvoTor
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM
Imports GalbeVel
Imports Xunit

' The tests share the program's module state (g_Blob, g_Acct...): they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' The signed-in publisher of a test: frm3dTools as My.Application makes it (refused, no licence file on this machine),
' then past CheckAuthorization the way CheckAuthorization gets past it, from an account row the test itself puts into
' the local storage server (Azurite, stubs/azurite/start.sh). No GoTools.cfg is written.
Friend Module Session

    Friend Function NewUser(ByVal plan As String) As GoContainerEntity
        Dim svc As New GsGoBlobService
        svc.ConnecttoAzure()
        Dim goUID As String = "t" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim user As New GoContainerEntity(goUID & "web", goUID)
        user.Password = "secret1"
        user.LastName = "Tester"
        user.GoPlan = plan
        user.Expires = Date.Now.AddDays(30)
        user.Storage = 1000000000.0
        Dim ctx = svc.cloudaccount.CreateCloudTableClient.GetDataServiceContext
        ctx.AddObject("gocontainers", user)
        ctx.SaveChangesWithRetries()
        Return user
    End Function

    ''' <summary>A temp folder (mixed case, as the Documents defaults are) with the working, data, source and local web folders of one test.</summary>
    Friend Function NewRoot() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "NorvoTor-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        For Each d In {"working", "data", "source", "server", "gouid", "OSGeo4W64"}
            Directory.CreateDirectory(Path.Combine(root, d))
        Next
        Return root
    End Function

    Friend Function OpenSignedIn(ByVal plan As String, ByVal root As String) As frm3dTools
        Dim user As GoContainerEntity = NewUser(plan)
        Dim frm As New frm3dTools
        Assert.False(frm.TabControl1.Enabled)
        g_Blob = New GsGoBlobService
        Assert.True(g_Blob.ConnecttoAzure())
        Assert.NotNull(g_Blob.QueryGoUserbyWebID(user.PartitionKey, ""))
        g_Connected = True
        g_Acct = user.PartitionKey
        g_GoUID = user.RowKey
        g_GoPlan = plan
        g_Expires = user.Expires
        frm.TabControl1.Enabled = True
        ' the folders of this test where the settings would point
        frm.txtLocalPath.Text = root & "\working"
        frm.txtLocalLASPath.Text = root & "\data"
        frm.txtLocalSourcePth.Text = root & "\source"
        frm.txtLocalWebPath.Text = root & "\server"
        frm.txtOSGEO.Text = OSGeoStubs
        g_LocalSourcePath = root & "\source"
        g_LocalWebPath = root & "\server"
        frm.m_LocalPath = root & "\data"
        frm.m_ConvertedPath = root & "\working"
        frm.m_LocalWebServerPath = root & "\server"
        frm.m_GOUIDPath = root & "\gouid"
        Invoke(frm, "FillAccountTab")
        WatchDialogs()
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Calls a private member of the form, as its own buttons and workers do.</summary>
    Friend Function Invoke(ByVal obj As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = obj.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return m.Invoke(obj, args)
    End Function

    Friend Function Field(ByVal obj As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim f As FieldInfo = obj.GetType.GetField(name, flags)
        ' a WithEvents field is a property
        If f Is Nothing Then Return obj.GetType.GetProperty(name, flags).GetValue(obj)
        Return f.GetValue(obj)
    End Function

    ''' <summary>Answers the next dialog of type T that a modal call opens (a timer of this thread ticks in its loop).</summary>
    Friend Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                If dlg Is Nothing Then Exit Sub
                                tm.Stop()
                                answer(dlg)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Pumps the form's messages until done() or the timeout (workers and job timer run meanwhile).</summary>
    Friend Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim t0 As Date = Date.Now
        While Not done()
            If (Date.Now - t0).TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' What the program reads beside its exe (potree\html templates, the stand-ins of the point cloud programs), copied
    ''' from this test's output to where the code looks: StartupPath\potree, StartupPath being the test runner's folder.
    ''' </summary>
    Friend Sub PlaceTools()
        Dim src As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "potree")
        ' run-tests.sh starts the runner from this folder: then they are in place already
        If Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory).TrimEnd("/"c) = Path.GetFullPath(Application.StartupPath).TrimEnd("/"c) Then Exit Sub
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim dest As String = Path.Combine(Application.StartupPath, "potree", f.Substring(src.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            File.Copy(f, dest, True)
        Next
    End Sub

    ''' <summary>The OSGeo4W64 folder of the stand-ins (its bin holds ogr2ogr.exe, handing on to Debian's).</summary>
    Friend ReadOnly Property OSGeoStubs As String
        Get
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "pointcloud-tools", "OSGeo4W64"))
        End Get
    End Property

    ''' <summary>A LAS 1.2 file (point format 0) of argCount points on a line; the header may claim more (argHeaderCount).</summary>
    Friend Function WriteLas(ByVal argPath As String, ByVal argCount As Integer, Optional ByVal argHeaderCount As UInteger = 0) As String
        Dim h(226) As Byte
        Text.Encoding.ASCII.GetBytes("LASF").CopyTo(h, 0)
        h(24) = 1 : h(25) = 2
        BitConverter.GetBytes(CUShort(227)).CopyTo(h, 94)
        BitConverter.GetBytes(227UI).CopyTo(h, 96)
        BitConverter.GetBytes(CUShort(20)).CopyTo(h, 105)
        BitConverter.GetBytes(If(argHeaderCount > 0, argHeaderCount, CUInt(argCount))).CopyTo(h, 107)
        For k As Integer = 0 To 2
            BitConverter.GetBytes(0.01).CopyTo(h, 131 + 8 * k)
        Next
        ' max x, min x, max y, min y, max z, min z
        Dim bounds() As Double = {argCount, 0, argCount, 0, 0, 0}
        For k As Integer = 0 To 5
            BitConverter.GetBytes(bounds(k)).CopyTo(h, 179 + 8 * k)
        Next
        Using w As New BinaryWriter(File.Create(argPath))
            w.Write(h)
            For i As Integer = 0 To argCount - 1
                w.Write(i * 100) : w.Write(i * 100) : w.Write(0) : w.Write(New Byte(7) {})
            Next
        End Using
        Return argPath
    End Function

    ''' <summary>Drops files on a drop panel of the form (its DragDrop handler, as a drag from the file manager).</summary>
    Friend Sub DropFiles(ByVal frm As Form, ByVal handler As String, ParamArray files() As String)
        Dim data As New DataObject(DataFormats.FileDrop, files)
        Invoke(frm, handler, frm, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Brings the tab pages holding ctrl to the front, as the user does before using it.</summary>
    Friend Sub ShowTabOf(ByVal ctrl As Control)
        Dim c As Control = ctrl
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        Application.DoEvents()
    End Sub

    ''' <summary>Chooses a folder of the catalogue in the tree of the Folders tab.</summary>
    Friend Sub ChooseFolder(ByVal frm As frm3dTools, ByVal folder As String)
        ShowTabOf(frm.treeGroup)
        frm.MakeActive(folder)
        Assert.Equal(folder, frm.m_FolderName)
    End Sub

    ''' <summary>A loopback web server of the files of argFolder (GET by path); returns its base address.</summary>
    Friend Function ServeFolder(ByVal argFolder As String) As String
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim web As New Net.HttpListener
        web.Prefixes.Add("http://127.0.0.1:" & port & "/")
        web.Start()
        Dim serve = Sub()
                        While web.IsListening
                            Dim ctx As Net.HttpListenerContext = web.GetContext()
                            Dim f As String = Path.Combine(argFolder, Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c))
                            If File.Exists(f) Then
                                Dim b() As Byte = File.ReadAllBytes(f)
                                ctx.Response.OutputStream.Write(b, 0, b.Length)
                            Else
                                ctx.Response.StatusCode = 404
                            End If
                            ctx.Response.Close()
                        End While
                    End Sub
        Dim t As New Threading.Thread(serve) With {.IsBackground = True}
        t.Start()
        Return "http://127.0.0.1:" & port & "/"
    End Function

    ''' <summary>Closes the form (FormClosing: seats freed, settings saved), then puts back the settings it saved.</summary>
    Friend Sub CloseForm(ByVal frm As Form)
        Dim keys() As String = {"OSGEO", "UseBrowser", "LocalWebServerPath", "PotreeVersion"}
        Const unset As String = "(unset)"
        Dim before = keys.Select(Function(k) GetSetting("GeoSync GO", "AM Tools", k, unset)).ToArray
        frm.Close()
        For i As Integer = 0 To keys.Length - 1
            If before(i) = unset Then
                Try
                    DeleteSetting("GeoSync GO", "AM Tools", keys(i))
                Catch ex As ArgumentException
                End Try
            Else
                SaveSetting("GeoSync GO", "AM Tools", keys(i), before(i))
            End If
        Next
    End Sub

    ''' <summary>Answers the next file dialog (Mono's own window for Open/Save File) with argFile, as typed and accepted.</summary>
    Friend Sub WhenFileDialogShown(ByVal argFile As String)
        ' Mono's dialog opens on the desktop folder when the code's c:\ is missing, and stops on a message if that is missing too
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim dlg As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType.Name = "DialogForm")
                                If dlg Is Nothing Then Exit Sub
                                tm.Stop()
                                Dim box As Control = AllControls(dlg).First(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                                box.Text = argFile
                                CType(dlg.AcceptButton, Button).PerformClick()
                            End Sub
        tm.Start()
    End Sub

    Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    ''' <summary>A program at argExe that only notes the argument it was started with (in argExe & ".arg"), to see what the code opens.</summary>
    Friend Function NoteStarts(ByVal argExe As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(argExe))
        File.WriteAllText(argExe, "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" > """ & argExe & ".arg""" & vbLf)
        Process.Start("chmod", "+x """ & argExe & """").WaitForExit()
        Return argExe & ".arg"
    End Function

    ''' <summary>
    ''' Closes a question window that stays open for 30 s (one the test did not expect would otherwise hold the whole run),
    ''' saying so on the console; the test then fails on what it finds. Started by OpenSignedIn on the test's thread.
    ''' </summary>
    Friend Sub WatchDialogs()
        If m_Watch IsNot Nothing Then m_Watch.Dispose()
        Dim seen As New Dictionary(Of Form, Date)
        m_Watch = New Timer With {.Interval = 1000}
        AddHandler m_Watch.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.Modal).ToList
                                         If Not seen.ContainsKey(f) Then seen(f) = Date.Now
                                         If (Date.Now - seen(f)).TotalSeconds < 30 Then Continue For
                                         Console.WriteLine("closed a window left open: " & f.Text)
                                         f.Close()
                                     Next
                                 End Sub
        m_Watch.Start()
    End Sub
    Private m_Watch As Timer

    ''' <summary>
    ''' The files of the sign-in folder Documents\GeoSync Go\Manager\_GoTools under either spelling the code gives it (one
    ''' folder on Windows; here folder listings are case-exact, while a file opened under one spelling may land in the other).
    ''' </summary>
    Friend Function GoToolsFiles(ByVal argPattern As String) As List(Of String)
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Return {"GeoSync GO", "GeoSync Go"}.Select(Function(d) Path.Combine(docs, d, "Manager", "_GoTools")).Where(Function(d) IsExactFolder(d)).
            SelectMany(Function(d) Directory.GetFiles(d, argPattern)).ToList
    End Function

    ''' <summary>Whether argFolder exists spelled exactly so (case-exact listings of each parent).</summary>
    Friend Function IsExactFolder(ByVal argFolder As String) As Boolean
        Dim parent As String = Path.GetDirectoryName(argFolder)
        If parent = Path.GetPathRoot(argFolder) Then Return Directory.GetDirectories(parent).Contains(argFolder)
        Return IsExactFolder(parent) AndAlso Directory.GetDirectories(parent).Contains(argFolder)
    End Function

End Module
