/*
 * Hosts the browser control and decides how each target is loaded: first the startup URL from App,
 * then any string another instance sends by WM_COPYDATA. A window hook decodes that message and
 * raises the static DataCopied event, which this window handles by loading the string. Existing
 * local 360 images and point clouds open the bundled web viewers through the local scheme, and a
 * wait indicator stays up until a frame finishes loading.
 */
namespace gsviewer
{
    using System;
    using System.IO;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows;
    using System.Windows.Interop;
    using CefSharp;
    using gscloud;
    using MahApps.Metro.Controls;

    public partial class MainWindow : MetroWindow
    {
        /// <summary>
        /// Set in the Loaded handler, which attaches the message hook to it.
        /// </summary>
        private HwndSource hwndSource;

        /// <summary>
        /// Static because the static hook raises it; the constructor subscribes this window.
        /// </summary>
        public static event EventHandler<DataCopiedEventArgs> DataCopied;

        /// <summary>
        /// Sequential layout so PtrToStructure reads dwData, cbData and then an ANSI string pointer
        /// in the sender's order.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct COPYDATASTRUCT
        {
            #region Fields
            public IntPtr dwData;
            public int cbData;
            [MarshalAs(UnmanagedType.LPStr)]
            public string lpData;
            #endregion Fields
        }

        public class DataCopiedEventArgs : EventArgs
        {
            public string data { get; set; }
        }

        private static bool IsLocalPath(string p)
        {
            Uri uri;
            // True only for absolute file URIs such as C:\data\scan.laz; https addresses and
            // relative paths give false.
            return Uri.TryCreate(p, UriKind.Absolute, out uri) && uri.IsFile;
        }

        public MainWindow()
        {
            this.InitializeComponent();

            viewer.DownloadHandler = new DownloadHandler();

            DataCopied += dataCopied;

            string url = ((App)System.Windows.Application.Current).ViewerURL;
            GetUrl(url);
        }

        void dataCopied(
              object sender,
              DataCopiedEventArgs e)
        {
            GetUrl(e.data);
        }

        private void GetUrl(string url)
        {
            statusWait.Visibility = Visibility.Visible;
            viewer.Visible = false;
            // Existing local files pick a viewer by suffix; anything else, including missing
            // files, goes to the browser unchanged.
            if (IsLocalPath(url) && File.Exists(url))
            {
                // Suffix tests are case-sensitive, so a name ending in .LAZ falls through to the
                // plain load.
                if (url.EndsWith(".360.jpg"))
                {
                    // 360
                    var root = new Uri(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "/web/360/index.html");
                    // With root C:/app/web/360/index.html and file C:/data/room.360.jpg this
                    // yields ../../../data/room.360.jpg, passed to the page as f.
                    var relativePath = root.MakeRelativeUri(new Uri(url)).ToString();

                    viewer.Load("local://" + root.AbsolutePath + "?f=" + relativePath);
                }
                else if (url.EndsWith(".las") || url.EndsWith(".laz"))
                {
                    var root = new Uri(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "/web/las/index.html");
                    var relativePath = root.MakeRelativeUri(new Uri(url)).ToString();
                    viewer.Load("local://" + root.AbsolutePath + "?f=" + relativePath);
                }
                else if (url.EndsWith(".html"))
                {
                    Uri root = new Uri(url);
                    // Loading an HTML file through the local scheme lets the pages it requests use
                    // the same handler.
                    viewer.Load("local://" + root.AbsolutePath);
                }
                else
                {
                    viewer.Load(url);
                }
            }
            else
            {
                viewer.Load(url);
            }
        }

        private void viewer_FrameLoadEnd(object sender, FrameLoadEndEventArgs e)
        {
            // Invoke runs the change on the UI thread, because this event can come from a browser
            // thread.
            this.Dispatcher.Invoke(() =>
            {
                statusWait.Visibility = Visibility.Collapsed;
                viewer.Visible = true;
            }
            );
        }

        private void MetroWindow_Closing(object sender, System.EventArgs e)
        {
            gsviewer.Properties.Settings.Default.Save();
        }

        // Method executed when the Loaded event is triggered.
        private void mainView_Loaded(object sender, RoutedEventArgs e)
        {
            // Get the handle of the window.
            hwndSource =
              HwndSource.FromHwnd(new WindowInteropHelper(this).Handle);

            // Add in your hook.
            hwndSource.AddHook(WndProc);
        }

        static IntPtr WndProc(IntPtr hwnd,
                              int msg,
                              IntPtr wParam,
                              IntPtr lParam,
                              ref bool handled)
        {
            // lParam points to the sender's structure, so the string is copied out while the
            // message is being handled.
            if (msg == 74) // WM_COPYDATA
            {
                COPYDATASTRUCT cps = (COPYDATASTRUCT)Marshal.PtrToStructure(lParam, typeof(COPYDATASTRUCT));
                var args = new DataCopiedEventArgs();
                args.data = cps.lpData;
                EventHandler<DataCopiedEventArgs> eh = MainWindow.DataCopied;
                if (eh != null)
                {
                    eh(null, args);
                }
            }
            // handled is left false, so the message still gets the window's default processing.
            return IntPtr.Zero;
        }
    }
}
