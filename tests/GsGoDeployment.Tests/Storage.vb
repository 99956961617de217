Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

' The windows share the registry values, the storage server and the UI thread: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests put into and read from the local storage server (Azurite, development storage).</summary>
Friend Module Storage

    Friend ReadOnly Account As CloudStorageAccount = CloudStorageAccount.DevelopmentStorageAccount

    ''' <summary>Puts a new account row (WebID, GoUID, password) into the user table; returns its WebID and GoUID.</summary>
    Friend Function AddUser(ByVal argPassword As String, Optional ByVal argStorage As Double = 1000000000.0, Optional ByVal argUsed As Double = 0) As String()
        Dim sWebID As String = "web" & Guid.NewGuid.ToString("N").Substring(0, 10)
        Dim sGoUID As String = "go" & Guid.NewGuid.ToString("N").Substring(0, 10)
        Dim client As CloudTableClient = Account.CreateCloudTableClient
        client.CreateTableIfNotExist("gocontainers")
        Dim ctx As TableServiceContext = client.GetDataServiceContext
        Dim usr As New GoContainerEntity(sWebID, sGoUID)
        usr.Password = argPassword
        usr.Description = "Test account"
        usr.Storage = argStorage
        usr.UsedStorage = argUsed
        ctx.AddObject("gocontainers", usr)
        ctx.SaveChangesWithRetries()
        Return New String() {sWebID, sGoUID}
    End Function

    Friend Function AddRow(ByVal argTable As String, ByVal argRow As TableServiceEntity) As Boolean
        Dim client As CloudTableClient = Account.CreateCloudTableClient
        client.CreateTableIfNotExist(argTable)
        Dim ctx As TableServiceContext = client.GetDataServiceContext
        ctx.AddObject(argTable, argRow)
        ctx.SaveChangesWithRetries()
        Return True
    End Function

    ''' <summary>Forgets the account a window remembers (the windows sign in with it when they open).</summary>
    Friend Sub ForgetRememberedUser()
        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
    End Sub

    ''' <summary>Puts a project row (partition = the account's GoUID) into the project table.</summary>
    Friend Sub AddProject(ByVal argGoUID As String, ByVal argProjectID As String, ByVal argDescription As String)
        Dim prj As New GoProjectEntity(argGoUID, argProjectID)
        prj.GoProjectID = argProjectID
        prj.Description = argDescription
        AddRow("goprojects", prj)
    End Sub

    ''' <summary>Full names of the blobs of container argContainer.</summary>
    Friend Function BlobNames(ByVal argContainer As String) As List(Of String)
        Dim opts As New BlobRequestOptions With {.UseFlatBlobListing = True}
        Return Account.CreateCloudBlobClient.GetContainerReference(argContainer).ListBlobs(opts).OfType(Of CloudBlob).Select(Function(b) b.Name).ToList
    End Function

    ''' <summary>
    ''' Answers, one after another, the dialogs a job shows (modal windows other than argKeep): the n-th one gets a
    ''' click on its button named argButtons(n), or is closed when it has none.
    ''' </summary>
    Friend Sub AnswerDialogsSoon(ByVal argKeep As Form, ByVal ParamArray argButtons() As String)
        Dim n As Integer = 0
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f Is argKeep OrElse Not f.Modal Then Continue For
                                   Dim b As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = argButtons(n))
                                   If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                   n += 1
                                   If n = argButtons.Length Then t.Stop()
                                   Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Runs argAction on the first shown window of type T (a modal one is answered so); a window whose action fails is closed.</summary>
    Friend Sub WhenShown(Of T As Form)(ByVal argAction As Action(Of T), Optional ByVal argWhich As Func(Of T, Boolean) = Nothing)
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso (argWhich Is Nothing OrElse argWhich(x)))
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                Try
                                    argAction(f)
                                Catch ex As Exception
                                    Console.WriteLine(ex)
                                    f.Close()
                                End Try
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Answers the next file dialog (Mono's own Open File window) with argFile, as typed and accepted.</summary>
    Friend Sub WhenFileDialogShown(ByVal argFile As String)
        ' Mono's dialog opens on the desktop folder when the code's c:\ is missing
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        WhenShown(Of Form)(Sub(dlg)
                               Dim box As Control = AllControls(dlg).First(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                               box.Text = argFile
                               CType(dlg.AcceptButton, Button).PerformClick()
                           End Sub, Function(f) f.GetType.Name = "DialogForm")
    End Sub

    Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    Friend Sub CloseOtherWindowsSoon(ByVal argKeep As Form)
        AnswerDialogsSoon(argKeep, "OK")
    End Sub

End Module
