' Measures how much blob storage an account and its projects use, deletes groups of blobs, and
' moves files between a local folder and the container on background workers. Project space is the
' sum of blobs under the project ID, its a and b sub-prefixes, and a flat charge per report.
' Account space adds the account-wide a, b, lm and lm/report prefixes and the tile tree in the
' public container. Each sub-sum turns its own failure into zero. Both transfer workers read
' m_BlobNames, m_ProjectFolder and m_TargetFolder, store a failure in m_LastErrorEx, and on
' completion set WorkerComplete, dispose the worker and raise DownloadComplete or UploadComplete.
Option Explicit On
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure.StorageClient.Protocol
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports gsGoFileUtilities.modFileImport
Imports ICSharpCode.SharpZipLib.Zip

Namespace GalveRio

Partial Friend Class GsGoBlobService

    ''' <summary>
    ''' The queries and both transfer workers use these client and container fields;
    ''' GetAccountTileStorage reassigns cloudContainerPub.
    ''' </summary>
    Friend cloudClient As CloudBlobClient
    Friend cloudContainer As CloudBlobContainer
    Friend cloudContainerPub As CloudBlobContainer
    Private m_isConnected As Boolean = False

    ''#################################################################################################################
    ''#################################################################################################################
    ''#################################################################################################################

    Friend Function GetUsedAccountSpace() As Double
        ' Adds up every project returned by QueryGoProjects(True), then the account-wide prefixes.
        ' Each helper catches its own errors and returns 0, so a failing part shrinks the total
        ' instead of failing it. -1 is returned only when an exception escapes here, such as from
        ' the project query.
        Try
            Dim AccountSize As Double = 0.0
            Dim GoProjects As List(Of GoProjectEntity) = QueryGoProjects(True)
            For Each GoProject As GoProjectEntity In GoProjects
                ' Project size includes reports, counted at a fixed 10000 each, not by stored length.
                AccountSize += GetUsedSpacebyProjectID(GoProject.GoProjectID)
            Next
            AccountSize += GetAccountStoragea()
            AccountSize += GetAccountStorageb()
            AccountSize += GetAccountStorageMM()
            AccountSize += GetAccountStorageMR()
            AccountSize += GetAccountTileStorage()
            GetUsedAccountSpace = AccountSize
        Catch ex As Exception
            GetUsedAccountSpace = -1
        End Try
    End Function


    ''' <summary>
    ''' Adds four project parts: blobs under the bare project ID, the per-report charge, and the a
    ''' and b sub-prefixes. The helpers return 0 on their own failures, so those cases give a
    ''' partial figure rather than -1.
    ''' </summary>
    Friend Function GetUsedSpacebyProjectID(ByVal argProjectID As String) As Double
        Try
            Dim ProjectSize As Double = 0.0

            ProjectSize += GetMapSize(argProjectID)
            ProjectSize += GetReportSize(argProjectID)
            ProjectSize += GetStoragea(argProjectID)
            ProjectSize += GetStorageb(argProjectID)

            GetUsedSpacebyProjectID = ProjectSize
        Catch ex As Exception
            GetUsedSpacebyProjectID = -1
        End Try
    End Function

    ''' <summary>
    ''' Splits a Windows path at its last backslash. For C:\data\x.las, i stops at 8, so ReturnName
    ''' becomes x.las and ReturnPath becomes C:\data\ with the backslash kept. With no backslash,
    ''' both ByRef arguments keep the values they came in with, and On Error Resume Next hides any
    ''' runtime error.
    ''' </summary>
    Private Sub GoGetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        On Error Resume Next
        For i = Len(fName) To 1 Step -1
            If Mid(fName, i, 1) = "\" Then
                ReturnName = Mid(fName, i + 1)
                ReturnPath = fName.Substring(0, i)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Its completion handler sets this to Nothing, so a new BackgroundWorker has to be assigned
    ''' for every download run.
    ''' </summary>
    Private WithEvents m_WorkerDownload As BackgroundWorker
    ''' <summary>
    ''' Runs on the worker thread; any exception ends the loop, leaves later blobs undone and is
    ''' kept in m_LastErrorEx.
    ''' </summary>
    Private Sub m_WorkerDownload_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerDownload.DoWork
        Try

            For Each BlobName As String In m_BlobNames
                ' Only the project folder is lowercased and stripped of a trailing slash; BlobName
                ' is used as given, so folder P1/ with name Map.dat reads p1/Map.dat.
                Dim BlobPath As String = m_ProjectFolder.TrimEnd("/").ToLower + "/" + BlobName
                Dim requestOptions As New Microsoft.WindowsAzure.StorageClient.BlobRequestOptions()
                ' Each request may run up to 15 minutes, the same limit the upload uses.
                requestOptions.Timeout = TimeSpan.FromMinutes(15.0)

                Dim SourceBlobRef As CloudBlob = cloudContainer.GetBlobReference(BlobPath)

                ' The existing local file is deleted first because File.OpenWrite does not
                ' truncate: writing a shorter blob over a longer file would leave old bytes at its
                ' end.
                If File.Exists(m_TargetFolder.TrimEnd("\") + "\" + BlobName) = True Then
                    modFeaturestoPointCloud.DeleteFile2(m_TargetFolder.TrimEnd("\") + "\" + BlobName)
                End If

                Dim fileStream As System.IO.FileStream = System.IO.File.OpenWrite(m_TargetFolder.TrimEnd("\") + "\" + BlobName)
                ' The Finally closes the file even when the download throws, so a failed blob can
                ' leave a partial file while the outer Catch ends the whole loop.
                Try
                    SourceBlobRef.DownloadToStream(fileStream, requestOptions)
                Finally
                    fileStream.Close()
                    fileStream.Dispose()
                    fileStream = Nothing
                End Try

            Next

        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
    End Sub
    ''' <summary>
    ''' Both completion handlers set this flag, so upload and download share it; nothing in this
    ''' file sets it back to False.
    ''' </summary>
    Friend Property WorkerComplete As Boolean = False

    Event DownloadComplete As DownloadCompleteEventHandler
    ''' <summary>
    ''' The event is raised whether or not DoWork stored an error, so a listener has to look at
    ''' m_LastErrorEx to tell success from failure.
    ''' </summary>
    Private Sub m_WorkerDownload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerDownload.RunWorkerCompleted
        WorkerComplete = True
        m_WorkerDownload.Dispose()
        m_WorkerDownload = Nothing
        RaiseEvent DownloadComplete()
    End Sub
    Private WithEvents m_WorkerUpload As BackgroundWorker
    ''' <summary>
    ''' Inputs shared by both workers. For a download, m_BlobNames holds blob names; for an upload,
    ''' it holds full local file paths. m_ProjectFolder is the blob prefix and m_TargetFolder the
    ''' local download folder.
    ''' </summary>
    Private m_TargetFolder As String = ""
    Private m_ProjectFolder As String = ""
    Private m_BlobName As String = ""
    Private m_BlobNames As List(Of String)
    Private Sub m_WorkerUpload_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerUpload.DoWork
        Try

            Dim BlobName As String = ""
            Dim FilePath As String = ""
            For Each BlobFile As String In m_BlobNames
                ' BlobName and FilePath are declared outside the loop, so a path without a
                ' backslash keeps the name left from the previous file.
                Call GoGetFileName(BlobFile, BlobName, FilePath)
                Dim Reference = ""
                ' Non-manager devices prefix the file name with their device ID: folder p1, device
                ' D7 and C:\x\a.txt give p1/D7-a.txt, while a manager writes p1/a.txt. Unlike the
                ' download path, the folder is not lowercased here.
                If g_IsManager = False Then
                    Reference = m_ProjectFolder + "/" + g_DeviceID + "-" + BlobName
                Else
                    Reference = m_ProjectFolder + "/" + BlobName
                End If

                Dim requestOptions As New Microsoft.WindowsAzure.StorageClient.BlobRequestOptions()
                requestOptions.Timeout = TimeSpan.FromMinutes(15.0)
                Dim thisBlob As CloudBlob = cloudContainer.GetBlobReference(Reference)
                ' Used space changes by the new file's length less the length of any blob it
                ' replaces: a new 5000-byte file adds 5000.
                Dim fileLength As Double = (New FileInfo(BlobFile)).Length
                Dim oldBlob As CloudBlob = cloudContainer.GetBlobReference(Reference)
                ' Replacing an 8000-byte blob with a 5000-byte file gives -3000. Only NotFound is
                ' absorbed, as a new blob; any other storage error reaches the outer Catch and
                ' stops the remaining uploads.
                Try
                    oldBlob.FetchAttributes()
                    fileLength -= oldBlob.Properties.Length
                Catch exMissing As StorageClientException When exMissing.StatusCode = Net.HttpStatusCode.NotFound
                End Try
                ' Usage and the project flag are updated only after the upload returns, so a
                ' failed upload changes neither.
                thisBlob.UploadFile(BlobFile, requestOptions)
                UpdateUserSpace(fileLength)
                UpdateProjectBlobFlag(m_ProjectFolder)
            Next
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
    End Sub

    Event UploadComplete As UploadCompleteEventHandler

    ''' <summary>
    ''' Mirrors the download handler: it sets the same WorkerComplete flag and disposes and clears
    ''' the worker, so each upload run needs a fresh one.
    ''' </summary>
    Private Sub m_WorkerUpload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerUpload.RunWorkerCompleted
        WorkerComplete = True
        m_WorkerUpload.Dispose()
        m_WorkerUpload = Nothing
        RaiseEvent UploadComplete()
    End Sub

#Region "Blobstorage REST calls"
    Private m_GoUID As String = ""

    ''' <summary>
    ''' Sums the lengths of what QueryBlobs returns for the bare project ID; any error gives 0, not
    ''' -1.
    ''' </summary>
    Friend Function GetMapSize(ByVal argProjectID As String) As Double
        Dim lingBlobs As List(Of GoCloudBlob)
        Dim ProjectSize As Double = 0.0
        Try
            lingBlobs = QueryBlobs(argProjectID)
            For Each Blob As GoCloudBlob In lingBlobs
                ProjectSize += Blob.Blob.Properties.Length
            Next
            GetMapSize = ProjectSize
        Catch ex As Exception

            GetMapSize = 0

        End Try

    End Function
    ''' <summary>
    ''' Deletes each blob listed through g_Blob.QueryBlobs for the project. There is no Try, so a
    ''' failed query or delete reaches the caller and leaves the remaining blobs in place.
    ''' </summary>
    Friend Sub ClearProjectBlobs(ByVal argProjectID As String)
        Dim lBlobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs(argProjectID)
        For Each BLB As GoCloudBlob In lBlobs
            DeleteBlob("", BLB.Blob.Name)
        Next
    End Sub
    ''' <summary>
    ''' Only the number of reports matters: three reports give 30000.0 whatever their content.
    ''' </summary>
    Friend Function GetReportSize(ByVal argProjectID As String) As Double
        Dim lingReports As List(Of GoReportEntity)

        Dim ProjectSize As Double = 0.0
        Try
            lingReports = QueryGoReports(argProjectID)
            For Each Report As GoReportEntity In lingReports
                ProjectSize += 10000.0
            Next
            GetReportSize = ProjectSize
        Catch ex As Exception

            GetReportSize = 0

        End Try

    End Function
    ''' <summary>
    ''' Covers the blobs returned for the projectID/a prefix, with no subfolder walk.
    ''' </summary>
    Friend Function GetStoragea(ByVal argProjectID As String) As Double
        Dim Blobs As List(Of GoCloudBlob)

        Dim ProjectSize As Double = 0.0
        Try
            Blobs = QueryBlobs(argProjectID + "/" + "a")
            For Each BLob As GoCloudBlob In Blobs
                ProjectSize += BLob.Blob.Properties.Length
            Next
            GetStoragea = ProjectSize
        Catch ex As Exception

            GetStoragea = 0

        End Try

    End Function
    ''' <summary>
    ''' Deletes the same set GetStoragea measures. Errors are swallowed, so a failure part-way
    ''' leaves later blobs in place and gives the caller no sign.
    ''' </summary>
    Friend Sub ClearStoragea(ByVal argProjectID As String)
        Dim Blobs As List(Of GoCloudBlob)

        Try
            Blobs = QueryBlobs(argProjectID + "/" + "a")
            For Each BLob As GoCloudBlob In Blobs
                DeleteBlob("", BLob.Blob.Name)
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Visits one level of subfolders under projectID/b, then adds the blobs returned for
    ''' projectID/b itself.
    ''' </summary>
    Friend Function GetStorageb(ByVal argProjectID As String) As Double
        Dim ProjectSize As Double = 0.0
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders(argProjectID + "/" + "b")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs(argProjectID + "/" + "b" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    ProjectSize += BLob.Blob.Properties.Length
                Next
            Next
            Dim BlobsLeft = QueryBlobs(argProjectID + "/" + "b")
            For Each BLob As GoCloudBlob In BlobsLeft
                ProjectSize += BLob.Blob.Properties.Length
            Next
            GetStorageb = ProjectSize
        Catch ex As Exception

            GetStorageb = 0

        End Try

    End Function
    ''' <summary>
    ''' Deletes in the same order GetStorageb measures, each subfolder first and then the prefix
    ''' itself; errors are swallowed.
    ''' </summary>
    Friend Sub ClearStorageb(ByVal argProjectID As String)
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders(argProjectID + "/" + "b")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs(argProjectID + "/" + "b" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    DeleteBlob("", BLob.Blob.Name)
                Next
            Next
            Dim BlobsLeft = QueryBlobs(argProjectID + "/" + "b")
            For Each BLob As GoCloudBlob In BlobsLeft
                DeleteBlob("", BLob.Blob.Name)
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Counts only the subfolders of lm/report; blobs returned for lm/report itself are not added
    ''' here.
    ''' </summary>
    Friend Function GetAccountStorageMR() As Double
        Dim ProjectSize As Double = 0.0
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders("lm" + "/" + "report")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs("lm" + "/" + "report" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    ProjectSize += BLob.Blob.Properties.Length
                Next
            Next
            GetAccountStorageMR = ProjectSize
        Catch ex As Exception

            GetAccountStorageMR = 0

        End Try
    End Function
    ''' <summary>
    ''' Walks tile/x/y/z through three levels of folders in the public container and adds lengths
    ''' only at the deepest level. It first points the shared cloudContainerPub at the container
    ''' named m_GoUID plus -pub, and that assignment stays after the call.
    ''' </summary>
    Friend Function GetAccountTileStorage() As Double
        Try
            Dim ProjectSize As Double = 0.0
            cloudContainerPub = cloudClient.GetContainerReference(Me.m_GoUID + "-pub")
            Dim BlobFolders As List(Of String) = QueryBlobsFoldersPub("tile")
            For Each Folder As String In BlobFolders
                Dim BlobFolders2 As List(Of String) = QueryBlobsFoldersPub("tile" + "/" + Folder)
                For Each Folder2 As String In BlobFolders2
                    Dim BlobFolders3 As List(Of String) = QueryBlobsFoldersPub("tile" + "/" + Folder + "/" + Folder2)
                    For Each Folder3 As String In BlobFolders3
                        Dim Blobs = QueryBlobsPub("tile" + "/" + Folder + "/" + Folder2 + "/" + Folder3)
                        For Each BLob As GoCloudBlob In Blobs
                            ProjectSize += BLob.Blob.Properties.Length
                        Next
                    Next
                Next
            Next
            GetAccountTileStorage = ProjectSize
        Catch ex As Exception

            GetAccountTileStorage = 0
        End Try
    End Function
    ''' <summary>
    ''' Sums each subfolder under lm; blobs returned for lm itself are not added.
    ''' </summary>
    Friend Function GetAccountStorageMM() As Double
        Dim ProjectSize As Double = 0.0
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders("lm")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs("lm" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    ProjectSize += BLob.Blob.Properties.Length
                Next
            Next
            GetAccountStorageMM = ProjectSize
        Catch ex As Exception

            GetAccountStorageMM = 0

        End Try

    End Function
    ''' <summary>
    ''' Deletes what GetAccountStorageMR measures; errors are swallowed as in the other Clear
    ''' methods.
    ''' </summary>
    Friend Sub ClearAccountStorageMR()
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders("lm" + "/" + "report")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs("lm" + "/" + "report" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    DeleteBlob("", BLob.Blob.Name)
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Deletes what GetAccountStorageMM measures, folder by folder; a failure stops the walk
    ''' silently.
    ''' </summary>
    Friend Sub ClearAccountStorageMM()
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders("lm")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs("lm" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    DeleteBlob("", BLob.Blob.Name)
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A single query for the account-level a prefix, with no subfolder walk.
    ''' </summary>
    Friend Function GetAccountStoragea() As Double
        Dim ProjectSize As Double = 0.0
        Try
            Dim Blobs = QueryBlobs("a")
            For Each BLob As GoCloudBlob In Blobs
                ProjectSize += BLob.Blob.Properties.Length
            Next
            GetAccountStoragea = ProjectSize
        Catch ex As Exception

            GetAccountStoragea = 0

        End Try
    End Function
    ''' <summary>
    ''' Counts subfolders of b only. Unlike the per-project GetStorageb, blobs returned for b itself
    ''' are not added.
    ''' </summary>
    Friend Function GetAccountStorageb() As Double
        Dim ProjectSize As Double = 0.0
        Try
            Dim BlobFolders As List(Of String) = QueryBlobsFolders("b")
            For Each Folder As String In BlobFolders
                Dim Blobs = QueryBlobs("b" + "/" + Folder)
                For Each BLob As GoCloudBlob In Blobs
                    ProjectSize += BLob.Blob.Properties.Length
                Next
            Next
            GetAccountStorageb = ProjectSize
        Catch ex As Exception

            GetAccountStorageb = 0

        End Try
    End Function
    Friend m_LastSPassword As String = ""
#End Region

End Class

End Namespace
