' Adds two parameterless Sub delegate types to the partial class, so their handlers receive no
' arguments or results.
Imports Microsoft.WindowsAzure.StorageClient
Imports ExifLib
Imports Newtonsoft.Json.Linq

Namespace GalveRio
    Friend Partial Class GsGoBlobService

        Friend Delegate Sub DownloadCompleteEventHandler()
        Friend Delegate Sub UploadCompleteEventHandler()

    End Class
End Namespace
