' Builds and uploads a map tile cache using three background workers. StartWork and
' StartWorkFilter create the cache folders under Documents\GeoSync Go, then run pworker with a
' string that selects the standard or the filter-polygon routine; when pworker completes, it
' writes the sGrid lines to a per-zoom .grid.csv file. PublishTiles walks the level folders of a
' cache and passes each .png tile to g_Blob.LoadTileToPub, renaming the file first when the cache
' is not in XYZ layout. The Start and Publish methods set shared fields such as m_CacheFolder,
' m_LevelList, m_CurSize and m_IsXYZ before calling RunWorkerAsync, and the worker thread reads
' them. A worker error is stored in lastError and shown in a message box by the completion
' handler.
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports GMap.NET
Imports GMap.NET.MapProviders

Partial Public Class clsCacheTiles
    Dim maxofTiles As GSize

    ''' <summary>
    ''' When True, tiles are uploaded under their own file names; when False, pubworker flips each
    ''' row number before upload.
    ''' </summary>
    Dim m_IsXYZ As Boolean = True
    ''' <summary>
    ''' Lines saved to the grid file when pworker completes; a line whose first column is not "zoom"
    ''' names the zoom used in the file name.
    ''' </summary>
    Dim sGrid As List(Of String)
    ''' <summary>
    ''' Tile count returned by GetTileCount; KillWorker resets it to zero.
    ''' </summary>
    Dim all As Integer

    Dim provider As GMapProvider
    Dim area As RectLatLng
    Dim zoom As Integer = 0

    ''' <summary>
    ''' Set by CreateBaseFolder2 to Documents\GeoSync Go\Cache\&lt;baseFolder&gt;; CreateBaseFolder
    ''' instead leaves it at GMapTiles\&lt;baseFolder&gt;\tiles\base.
    ''' </summary>
    Dim root As String = ""
    ''' <summary>
    ''' Same folder inside CachePackages\&lt;packageNM&gt;; it is set only when a package name is
    ''' given and otherwise keeps its earlier value.
    ''' </summary>
    Dim rootP As String = ""
    Dim errCnt As Integer = 0
    Dim writeCnt As Integer = 0

    Private WithEvents pworker As New BackgroundWorker
    Friend Event ProgressPCT(ByVal argPCT As Integer)
    Friend Event ProcessComplete(ByVal argZoom As Integer)

    Private WithEvents pubworker As New BackgroundWorker
    Friend Event PubProgressPCT(ByVal argPCT As Integer)
    Friend Event PubProcessComplete(ByVal argCancelled As Boolean)

    Private WithEvents pubworkerdelete As New BackgroundWorker
    Friend Event PubDeleteProgressPCT(ByVal argPCT As Integer)
    Friend Event PubDeleteProcessComplete(ByVal argCancelled As Boolean)

    Private m_CurFile As String
    ''' <summary>
    ''' Running sum of the values returned by LoadTileToPub; PublishTiles and DeleteTiles reset it
    ''' to 0.
    ''' </summary>
    Private m_CurSize As Double
    Private m_CacheFolder As String
    Private m_CacheName As String
    Private m_LevelList As List(Of String)
    ''' <summary>
    ''' Written by pubworker_DoWork when an upload fails; each completion handler shows it and then
    ''' clears it.
    ''' </summary>
    Private lastError As Exception

    Dim baseFolder As String = ""
    Dim packageNM As String = ""

    Dim m_GridOnly As Boolean = False
    Dim m_UseFilterPolygon As Boolean = True

    Friend OverwriteTiles As Boolean = False

    Friend WriteOnly Property UseFilterPolygon() As Boolean
        Set(ByVal value As Boolean)
            m_UseFilterPolygon = value
        End Set
    End Property

    Friend Property CurSize() As Double
        Get
            Return m_CurSize
        End Get
        Set(ByVal value As Double)
            m_CurSize = value
        End Set
    End Property

    Friend Property CurFile() As String
        Get
            Return m_CurFile
        End Get
        Set(ByVal value As String)
            m_CurFile = value
        End Set
    End Property


    ''' <summary>
    ''' Zeroes the tile count, then disposes pworker and drops the reference; any exception is
    ''' swallowed.
    ''' </summary>
    Friend Sub KillWorker()
        Try
            all = 0
            pworker.Dispose()
            pworker = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With argClear True the error is cleared first, so the call returns Nothing.
    ''' </summary>
    Friend Function GetLastError(Optional ByVal argClear As Boolean = False) As Exception
        If argClear = True Then
            lastError = Nothing
        End If
        Return lastError
    End Function

    Friend Function GetWriteCnt() As Integer
        Return writeCnt
    End Function

    Friend Function GetErrCnt() As Integer
        Return errCnt
    End Function

    Friend Function GetTileCount() As Integer
        Return all
    End Function

    ''' <summary>
    ''' Unlike PublishTiles, the cache folder here is the relative name "tile/" plus the argument.
    ''' If the worker is already busy, RunWorkerAsync throws and the empty Catch swallows it, so the
    ''' call does nothing.
    ''' </summary>
    Friend Sub DeleteTiles(ByVal argCacheFolder As String, ByVal argLevelList As List(Of String))
        Try
            Dim sName As String
            sName = argCacheFolder
            m_CacheFolder = "tile/" & sName
            m_CacheName = sName

            m_LevelList = argLevelList
            m_CurSize = 0
            m_CurFile = ""

            pubworkerdelete.WorkerReportsProgress = True
            pubworkerdelete.WorkerSupportsCancellation = True
            pubworkerdelete.RunWorkerAsync()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The trailing backslash is trimmed so that GetFileName returns the last folder's name, which
    ''' becomes the cache name unless FolderName is given. Starting while pubworker is still running
    ''' throws inside the Try, so the call has no effect.
    ''' </summary>
    Friend Sub PublishTiles(ByVal argCacheFolder As String, ByVal argLevelList As List(Of String), Optional ByVal FolderName As String = "", Optional ByVal IsXYZ As Boolean = True)
        Try
            Dim sDirName, sParentDir As String
            argCacheFolder = argCacheFolder.TrimEnd("\")
            modFeaturestoPointCloud.GetFileName(argCacheFolder, sDirName, sParentDir)
            Dim sName As String
            sName = sDirName

            If FolderName <> "" Then sName = FolderName
            m_CacheFolder = argCacheFolder
            m_CacheName = sName

            m_LevelList = argLevelList
            m_CurSize = 0
            m_CurFile = ""
            m_IsXYZ = IsXYZ
            pubworker.WorkerReportsProgress = True
            pubworker.WorkerSupportsCancellation = True
            pubworker.RunWorkerAsync()

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Same as StartWork but with the "filterpolygons" argument. If CreateBaseFolder2 fails, no
    ''' worker starts and no completion event is raised.
    ''' </summary>
    Friend Sub StartWorkFilter(ByVal argFolder As String, ByVal argP As GMapProvider, ByVal argZ As Integer, ByVal argArea As RectLatLng, Optional ByVal GridOnly As Boolean = False, Optional ByVal argPackageNM As String = "")
        provider = argP
        zoom = argZ
        area = argArea
        baseFolder = argFolder
        m_GridOnly = GridOnly
        packageNM = argPackageNM

        If CreateBaseFolder2() = True Then
            ' GMaps memory caching stays off while the worker runs; pworker_RunWorkerCompleted
            ' turns it back on.
            GMap.NET.Singleton(Of GMap.NET.GMaps).Instance.UseMemoryCache = False
            pworker.WorkerReportsProgress = True
            pworker.RunWorkerAsync("filterpolygons")
        End If
    End Sub

    Friend Sub StartWork(ByVal argFolder As String, ByVal argP As GMapProvider, ByVal argZ As Integer, ByVal argArea As RectLatLng, Optional ByVal GridOnly As Boolean = False, Optional ByVal argPackageNM As String = "")
        provider = argP
        zoom = argZ
        area = argArea
        baseFolder = argFolder
        m_GridOnly = GridOnly
        packageNM = argPackageNM

        If CreateBaseFolder2() = True Then
            GMap.NET.Singleton(Of GMap.NET.GMaps).Instance.UseMemoryCache = False
            pworker.WorkerReportsProgress = True
            pworker.RunWorkerAsync("standard")
        End If
    End Sub

    ''' <summary>
    ''' Builds Documents\GeoSync Go\GMapTiles\&lt;baseFolder&gt;\tiles\base and leaves root pointing
    ''' there; any error shows a message box and returns False.
    ''' </summary>
    Private Function CreateBaseFolder() As Boolean
        Try
            Dim sDocFolder, sFolderName As String

            sDocFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\"
            CreateFolder(sDocFolder)

            If Directory.Exists(sDocFolder & "GMAPTiles") = False Then
                Directory.CreateDirectory(sDocFolder & "GMapTiles")
            End If

            sFolderName = baseFolder
            If Directory.Exists(sDocFolder & "GMapTiles\" & sFolderName) = False Then
                Directory.CreateDirectory(sDocFolder & "GMapTiles\" & sFolderName)
            End If
            root = sDocFolder & "GMapTiles\" & sFolderName

            If Directory.Exists(root & "\tiles") = False Then
                Directory.CreateDirectory(root & "\tiles")
            End If
            root = root & "\tiles"

            If Directory.Exists(root & "\base") = False Then
                Directory.CreateDirectory(root & "\base")
            End If
            root = root & "\base"
            Return True
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Example: baseFolder "Roads" with packageNM "P1" gives root ...\Cache\Roads and rootP
    ''' ...\CachePackages\P1\Cache\Roads. An error shows a message box and returns False, which
    ''' stops the caller from starting the worker.
    ''' </summary>
    Private Function CreateBaseFolder2() As Boolean
        Try
            Dim sDocFolder, sDocFolderPackage, sFolderName As String

            sDocFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\"
            CreateFolder(sDocFolder)

            If Directory.Exists(sDocFolder & "Cache") = False Then
                Directory.CreateDirectory(sDocFolder & "Cache")
            End If

            If Directory.Exists(sDocFolder & "CachePackages") = False Then
                Directory.CreateDirectory(sDocFolder & "CachePackages")
            End If

            sFolderName = baseFolder
            If Directory.Exists(sDocFolder & "Cache\" & sFolderName) = False Then
                Directory.CreateDirectory(sDocFolder & "Cache\" & sFolderName)
            End If
            root = sDocFolder & "Cache\" & sFolderName

            If packageNM <> "" Then
                If Directory.Exists(sDocFolder & "CachePackages\" & packageNM) = False Then
                    Directory.CreateDirectory(sDocFolder & "CachePackages\" & packageNM)
                End If
                sDocFolderPackage = sDocFolder & "CachePackages\" & packageNM & "\"

                If Directory.Exists(sDocFolderPackage & "Cache") = False Then
                    Directory.CreateDirectory(sDocFolderPackage & "Cache")
                End If

                sFolderName = baseFolder
                If Directory.Exists(sDocFolderPackage & "Cache\" & sFolderName) = False Then
                    Directory.CreateDirectory(sDocFolderPackage & "Cache\" & sFolderName)
                End If
                rootP = sDocFolderPackage & "Cache\" & sFolderName

            End If

            Return True
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors are swallowed here, so a failure only shows up when the later subfolder creation
    ''' throws.
    ''' </summary>
    Private Sub CreateFolder(ByVal argPath As String)
        Try
            Directory.CreateDirectory(argPath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' World map width in pixels at a level: 256 × 2^level, e.g. level 3 gives 2048. The Integer
    ''' shift becomes negative at level 23, and the conversion to UInt32 then throws.
    ''' </summary>
    Private Function MapSize(ByVal argDetail As Integer) As UInt32
        Return 256 << argDetail
    End Function

    Private Function Clip(ByVal n As Double, ByVal minValue As Double, ByVal maxValue As Double) As Double
        Return Math.Min(Math.Max(n, minValue), maxValue)
    End Function

    ''' <summary>
    ''' Inverse Web Mercator from pixel to degrees. At level 0 (size 256), pixel (128,128) gives x =
    ''' y = 0, so lat 0 and lng 0. Pixel (0,0) gives x = −0.5 and y = 0.5, so lng −180 and lat = 90
    ''' − 360·atan(e^−π)/π ≈ 85.05.
    ''' </summary>
    Friend Sub PixelXYtoLL(ByVal pixelX As Integer, ByVal pixelY As Integer, ByVal levelofDetail As Integer, ByRef outLat As Double, ByRef outLng As Double)
        Dim dMapSize As Double = MapSize(levelofDetail)
        ' Clipping to size−1 keeps out-of-range pixels on the map; the last pixel maps just short
        ' of the right or bottom edge.
        Dim x = (Clip(pixelX, 0, dMapSize - 1) / dMapSize) - 0.5
        Dim y = 0.5 - (Clip(pixelY, 0, dMapSize - 1) / dMapSize)
        outLat = 90 - 360 * Math.Atan(Math.Exp(-y * 2 * Math.PI)) / Math.PI
        outLng = 360 * x
    End Sub

    ''' <summary>
    ''' Any argument other than these two strings makes the worker finish without doing anything.
    ''' </summary>
    Private Sub pworker_DoWork(sender As Object, e As DoWorkEventArgs) Handles pworker.DoWork
        If e.Argument = "standard" Then
            RunStandardProcess()
        ElseIf e.Argument = "filterpolygons" Then
            RunFilterPolygons()
        End If

    End Sub

    Private Sub pworker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles pworker.ProgressChanged
        RaiseEvent ProgressPCT(e.ProgressPercentage)
    End Sub

    ''' <summary>
    ''' Runs on the calling thread after either routine finishes.
    ''' </summary>
    Private Sub pworker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles pworker.RunWorkerCompleted

        Dim sb As StringBuilder
        Dim Path As String
        Dim columns As String()
        Dim eDataHeader As String
        ' Defaults to the requested zoom; each data line in sGrid overwrites it, so the file takes
        ' its zoom from the last such line, e.g. "7" gives 07.grid.csv.
        Dim zm As String = zoom


        RaiseEvent ProgressPCT(0)
        System.GC.Collect()
        GMap.NET.Singleton(Of GMap.NET.GMaps).Instance.UseMemoryCache = True

        If lastError IsNot Nothing Then
            MsgBox("Error occurred:" & lastError.Message)
            lastError = Nothing
        End If

        'Save Grid Data 
        sb = New StringBuilder
        Dim line As String
        For Each line In Me.sGrid
            Try
                sb.Append(line & vbCrLf)
                eDataHeader = line
                columns = eDataHeader.Split(",")
                ' Lines that fail to split are skipped by the empty Catch and are still written,
                ' because the Append comes first.
                If columns(0).ToLower <> "zoom" Then zm = columns(0)
            Catch ex As Exception

            End Try
        Next
        Path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\Cache\"

        'Delete old file
        File.Delete(Path & baseFolder & "\" & Format(CInt(zm), "00") & ".grid.csv")
        'Write New File
        File.WriteAllText(Path & baseFolder & "\" & Format(CInt(zm), "00") & ".grid.csv", sb.ToString)

        RaiseEvent ProcessComplete(zoom)
    End Sub



    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Only requests cancellation; the worker checks before each folder and each file, so the tile
    ''' being uploaded finishes first.
    ''' </summary>
    Friend Sub CancelPublishing()
        pubworker.CancelAsync()
    End Sub

    Private Sub pubworker_DoWork(sender As Object, e As DoWorkEventArgs) Handles pubworker.DoWork
        Try
            Dim sCacheFolderName As String
            sCacheFolderName = modFeaturestoPointCloud.CheckforSlash(m_CacheFolder)

            For Each sLevel As String In m_LevelList
                ' Level folders on disk are not zero-padded, so "05" becomes "5". A level of
                ' "0" or "00" trims to empty and is read as folder "0".
                sLevel = sLevel.TrimStart("0")
                If sLevel = "" Then sLevel = "0"
                ' Each subfolder of a level is passed to LoadTileToPub by its name. A missing
                ' level folder throws, and the outer Catch ends the whole upload.
                Dim sDirectories() As String = Directory.GetDirectories(sCacheFolderName & sLevel)
                For Each ldir As String In sDirectories
                    If pubworker.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    Dim sFiles() As String = Directory.GetFiles(ldir)
                    For Each lFile As String In sFiles
                        If pubworker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        ' Files that are not .png are skipped and report no progress.
                        If lFile.ToLower.EndsWith(".png") = True Then
                            Dim sDirName, sParentDir As String
                            modFeaturestoPointCloud.GetFileName(ldir, sDirName, sParentDir)
                            m_CurFile = lFile
                            If m_IsXYZ = False Then
                                Dim z As Integer = sLevel
                                Dim pre, suf As String
                                modFeaturestoPointCloud.GetFileName(lFile, pre, suf)
                                pre = pre.ToLower.Replace(".png", "")
                                ' The file name without ".png" must be a whole number. Any
                                ' other name throws, and the outer Catch ends the whole
                                ' upload and keeps the error, shown when it completes.
                                Dim v As Integer = pre
                                ' Mirrors the row top to bottom, the conversion between XYZ and
                                ' TMS row order: a level has 2^z rows, so at z = 3 the file 2.png
                                ' becomes 8 − 2 − 1 = 5.
                                v = Math.Pow(2, z) - v - 1
                                ' The renamed copy goes to _temp under g_RootData, overwrites any
                                ' file of that name, and is deleted after upload.
                                Dim path As String = modFeaturestoPointCloud.g_RootData & "\_temp\" & v & ".png" 'convert filename

                                File.Copy(lFile, path, True)
                                Me.m_CurSize += modGsGOAM.g_Blob.LoadTileToPub(m_CacheName, sLevel, sDirName, path)
                                modFeaturestoPointCloud.DeleteFile2(path)     'UPDATE 12-20-2014
                            Else
                                Me.m_CurSize += modGsGOAM.g_Blob.LoadTileToPub(m_CacheName, sLevel, sDirName, lFile) 'UPDATE 1-20-2015
                            End If

                            ' Progress is a tick per uploaded tile, not a percentage; listeners
                            ' read CurFile and CurSize to show the current state.
                            pubworker.ReportProgress(0)
                        End If
                    Next
                    ' Collects garbage once per column folder, after all of its files are done.
                    System.GC.Collect()
                Next
            Next

        Catch ex As Exception
            ' e.Cancel is not set here, so the completion event reports Cancelled = False even
            ' though the upload stopped early.
            lastError = ex
        End Try
    End Sub

    ''' <summary>
    ''' Always raises 0; the event only signals that another tile was uploaded.
    ''' </summary>
    Private Sub pubworker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles pubworker.ProgressChanged
        RaiseEvent PubProgressPCT(0)
    End Sub

    ''' <summary>
    ''' e.Cancelled is True only when the loop stopped for CancelPublishing, not when it stopped on
    ''' an error.
    ''' </summary>
    Private Sub pubworker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles pubworker.RunWorkerCompleted
        If lastError IsNot Nothing Then
            MsgBox("Error occurred:" & lastError.Message)
            lastError = Nothing
        End If
        RaiseEvent PubProcessComplete(e.Cancelled)
    End Sub
    Private Sub pubworkerdelete_DoWork(sender As Object, e As DoWorkEventArgs) Handles pubworkerdelete.DoWork

    End Sub

    Private Sub pubworkerdelete_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles pubworkerdelete.ProgressChanged
        RaiseEvent PubDeleteProgressPCT(0)
    End Sub

    ''' <summary>
    ''' Passes the worker's cancellation flag on to listeners of PubDeleteProcessComplete.
    ''' </summary>
    Private Sub pubworkerdelete_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles pubworkerdelete.RunWorkerCompleted
        RaiseEvent PubDeleteProcessComplete(e.Cancelled)
    End Sub

End Class
