/*
 * Serves a file named by the request URL's path as a CefSharp response. On a worker task the whole
 * file is read into memory and given a MIME type from its extension and status 200, then handed to
 * the browser by continuing the callback. A missing file cancels the request.
 */
namespace gsviewer
{
    using System;
    using System.IO;
    using System.Threading.Tasks;
    using CefSharp;

    public class LocalSchemeHandler : ResourceHandler
    {
        public override bool ProcessRequestAsync(IRequest request, ICallback callback)
        {
            Uri myUri = new Uri(request.Url);
            // Percent escapes in the path are decoded, so %20 becomes a space. The host and query
            // string are not part of the name.
            string file_name = Uri.UnescapeDataString(myUri.AbsolutePath);


            Task.Run(() =>
            {
                // The callback is disposed when the task ends, after either Cancel or Continue.
                using (callback)
                {
                    if (!File.Exists(file_name))
                    {
                        callback.Cancel();
                        return;
                    }

                    //retrieve the stream
                    MemoryStream fileStream = new MemoryStream(File.ReadAllBytes(file_name));
                    if (fileStream == null)
                    {
                        callback.Cancel();
                        return;
                    }

                    //Reset the stream position to 0 so the stream can be copied into the underlying unmanaged buffer
                    fileStream.Position = 0;

                    ResponseLength = fileStream.Length;
                    var fileExtension = Path.GetExtension(file_name);
                    MimeType = ResourceHandler.GetMimeType(fileExtension);
                    StatusCode = (int)System.Net.HttpStatusCode.OK;
                    Stream = fileStream;

                    callback.Continue();
                }
            });

            // Returning true tells CEF the request is taken and will finish when the task calls
            // Continue or Cancel.
            return true;
        }

        public LocalSchemeHandler() : base("text/html", null, false)
        {
        }
    }
}
