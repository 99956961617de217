Imports Microsoft.WindowsAzure.StorageClient

''' <summary>
''' The account, blob and table service of the GeoSync Go windows. The connection, the user row, the projects,
''' the blob lists and the post and line rows are those of GalveRio.GsGoBlobService (008 NorvoTor), which it
''' extends; here are what these windows add: the three-argument upload, downloads and containers by name, the
''' free space, the project and account the XG sync sets by hand, devices, reports and forms of a project.
''' Blob paths are "prefix/name" in the account's container &lt;GoUID&gt;.
''' </summary>
Friend Class clsPublicBlob
    Inherits GsGoBlobService

    ''' <summary>A blob of a folder listing (Name = the last path segment): the service's GoCloudBlob, by the name these windows give it.</summary>
    Friend Class GoCloudBlob
        Inherits Global.GalbeVel.GoCloudBlob
    End Class

    ''' <summary>Table gopdevices: a device that is active on a project (partition = project ID, row = device ID).</summary>
    Public Class GoPDeviceEntity
        Inherits TableServiceEntity
        Public Sub New(ByVal argProjectID As String, ByVal argDeviceID As String)
            PartitionKey = argProjectID
            RowKey = argDeviceID
        End Sub
        Public Sub New()
        End Sub
    End Class

    Friend m_GoProjectID As String = ""
    Friend g_LinkObjet As LinkObject = Nothing
    Private m_SetGoUID As String = ""

    Friend Sub SetProjectID(ByVal argProjectID As String)
        m_GoProjectID = argProjectID
    End Sub

    ''' <summary>The account the XG windows work for when they name it themselves (no sign-in).</summary>
    Friend Sub SetGoUID(ByVal argGoUID As String)
        m_SetGoUID = argGoUID
    End Sub

    Friend Shadows ReadOnly Property GoUID As String
        Get
            If m_SetGoUID <> "" Then Return m_SetGoUID
            Return MyBase.GoUID
        End Get
    End Property

    ''' <summary>Bytes left of the account's storage (negative when the account is out of space).</summary>
    Friend ReadOnly Property SpaceAvailable As Double
        Get
            If GoUser Is Nothing Then Return 0
            Return GoUser.Storage - GoUser.UsedStorage
        End Get
    End Property

    Friend Function CreateContainer(ByVal argName As String) As Boolean
        Try
            cloudClient.GetContainerReference(argName.ToLower).CreateIfNotExist()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Uploads argFile as argPrefix/name; argDevice names the sending device and is not stored.</summary>
    Friend Overloads Function UploadTo(ByVal argPrefix As String, ByVal argFile As String, ByVal argDevice As String) As Boolean
        Return UploadTo(argPrefix, argFile, argDevice, "")
    End Function

    ''' <summary>Uploads argFile (read in its own case) as argPrefix/argBlobName.</summary>
    Friend Overloads Function UploadTo(ByVal argPrefix As String, ByVal argFile As String, ByVal argDevice As String, ByVal argContentType As String, ByVal argBlobName As String) As Boolean
        Return UploadToContainer(cloudContainer, argPrefix, argFile, argContentType, argBlobName)
    End Function

    ''' <summary>Downloads argPrefix/argBlobName into argFolder\argBlobName (an older file there is replaced).</summary>
    Friend Function DownloadTo(ByVal argPrefix As String, ByVal argBlobName As String, ByVal argFolder As String) As Boolean
        Try
            Dim blb As CloudBlob = cloudContainer.GetBlobReference(argPrefix.Trim("/"c) & "/" & argBlobName)
            IO.Directory.CreateDirectory(argFolder)
            blb.DownloadToFile(CheckforSlash(argFolder) & argBlobName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Shadows Function QueryBlobs(ByVal argPrefix As String) As List(Of GoCloudBlob)
        Dim lst As New List(Of GoCloudBlob)
        For Each b In MyBase.QueryBlobs(argPrefix)
            lst.Add(New GoCloudBlob With {.Name = b.Name, .Path = b.Path, .Extension = b.Extension, .Blob = b.Blob})
        Next
        Return lst
    End Function

    Friend Function QueryGoDevice(ByVal argDeviceID As String, ByVal argProjectID As String) As GoPDeviceEntity
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Return (From t In tablecontext.CreateQuery(Of GoPDeviceEntity)("gopdevices") Where t.PartitionKey = argProjectID AndAlso t.RowKey = argDeviceID Select t).FirstOrDefault
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Reports and forms"

    Friend Function QueryGoReport(ByVal argProjectID As String, ByVal argReportID As String) As GoReportEntity
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            Return (From t In tablecontext.CreateQuery(Of GoReportEntity)("goreports") Where t.PartitionKey = argProjectID AndAlso t.RowKey = argReportID Select t).FirstOrDefault
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Friend Function AddGoReport(ByVal argProjectID As String, ByVal argReportID As String) As Boolean
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            tablecontext.AddObject("goreports", New GoReportEntity(argProjectID, argReportID))
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function UpdateGoReport(ByVal argReport As GoReportEntity) As Boolean
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            tablecontext.AttachTo("goreports", argReport, "*")
            tablecontext.UpdateObject(argReport)
            tablecontext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Writes each form of the project (table gopforms, partition = project ID) to argFolder\&lt;FormID&gt;.goform.xml.</summary>
    Friend Sub WriteFormstoXML(ByVal argProjectID As String, ByVal argFolder As String)
        Try
            Dim tablecontext As TableServiceContext = cloudaccount.CreateCloudTableClient.GetDataServiceContext
            IO.Directory.CreateDirectory(argFolder)
            For Each f As GoPFormEntity In (From t In tablecontext.CreateQuery(Of GoPFormEntity)("gopforms") Where t.PartitionKey = argProjectID Select t).ToList
                Dim ds As New DataSet("goform")
                Dim dt As DataTable = ds.Tables.Add("form")
                dt.Columns.Add("FormID")
                dt.Columns.Add("FormName")
                dt.Columns.Add("FormDefinition")
                dt.Rows.Add(f.FormID, f.FormName, f.FormDefinition)
                ds.WriteXml(CheckforSlash(argFolder) & f.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The forms WriteFormstoXML wrote to argFolder.</summary>
    Friend Function GetListofForms(ByVal argFolder As String) As List(Of objForm)
        Dim lst As New List(Of objForm)
        For Each fl As String In IO.Directory.GetFiles(argFolder, "*.goform.xml")
            Dim ds As New DataSet
            ds.ReadXml(fl, XmlReadMode.ReadSchema)
            Dim r As DataRow = ds.Tables(0).Rows(0)
            Dim o As New objForm
            o.GoForm = New GoPFormEntity With {.FormID = r("FormID").ToString, .FormName = r("FormName").ToString, .FormDefinition = r("FormDefinition").ToString}
            lst.Add(o)
        Next
        Return lst
    End Function

#End Region

    ''' <summary>The "value" of the row whose first column is argKey (case ignored); "" when there is none.</summary>
    Friend Function GetXMLValue2(ByVal argTable As DataTable, ByVal argKey As String) As String
        For Each r As DataRow In argTable.Rows
            If r(0).ToString.ToLower = argKey.ToLower Then Return r("value").ToString
        Next
        Return ""
    End Function

    ''' <summary>Splits at the last backslash or slash: "C:\a\b.txt" gives "b.txt" and "C:\a\"; with neither, nothing is set.</summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Dim n As Integer = fName.LastIndexOfAny(New Char() {"\"c, "/"c})
        If n < 0 Then Exit Sub
        ReturnName = fName.Substring(n + 1)
        ReturnPath = fName.Substring(0, n + 1)
    End Sub

    Friend Function CheckforSlash(ByVal argPath As String) As String
        Return GalbeVel.modFeaturestoPointCloud.CheckforSlash(argPath)
    End Function

End Class
