namespace gscloud
{
    using System;
    using System.Data;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows;
    using CefSharp;
    using CefSharp.WinForms;
    using MahApps.Metro;

    public partial class App : Application
    {
        public string ViewerURL { get; set; }     

        static System.Threading.Mutex _mutex = null;

        public const int SW_RESTORE = 9;
        [DllImport("User32.dll")]
        public static extern Int32 SendMessage(
            IntPtr hWnd,               // handle to destination window 
            int Msg,                   // message 
            IntPtr wParam,             // first message parameter 
            ref App.COPYDATASTRUCT lParam  // second message parameter 
        );

        [DllImport("user32.dll")]
        public static extern bool ShowWindowAsync(HandleRef hWnd, int nCmdShow);

        [DllImport("user32.dll")]
        public static extern bool SetForegroundWindow(IntPtr WindowHandle);

        #region Methods (1)  
        protected override void OnStartup(StartupEventArgs e)
        {
            // Manage single instance app
            bool aIsFirst;
            _mutex = new System.Threading.Mutex(true,
                "DalneRex Viewer", out aIsFirst);

            if (!aIsFirst)
            {
                Process current = Process.GetCurrentProcess();

                foreach (Process process in Process.GetProcessesByName(current.ProcessName))
                {
                    if (process.Id != current.Id)
                    {
                        System.IntPtr window = process.MainWindowHandle;

                        string file = "https://viewer.example";
                        if (e.Args.Length > 0)
                        {
                            file = e.Args[0];
                        }

                        int byteCount = System.Text.Encoding.Default.GetBytes(file).Length;
                        COPYDATASTRUCT cds;
                        cds.dwData = (IntPtr)100;
                        cds.lpData = file;
                        cds.cbData = byteCount + 1;

                        SendMessage(window, 74, IntPtr.Zero, ref cds); // WM_COPYDATA
                        ShowWindowAsync(new HandleRef(null, window), SW_RESTORE); //force restore if minimized 
                        App.SetForegroundWindow(process.MainWindowHandle);
                        break;
                    }
                }

                Current.Shutdown();
                return;
            }

            //now create your own theme and add it to the ThemeManager
            ThemeManager.AddAccent(
              "Accent",
              new Uri("pack://application:,,,/gsviewer;component/Accent.xaml"));

            // get the current app style (theme and accent) from the application
            // you can then use the current theme and custom accent instead set a new theme
            Tuple<AppTheme, Accent> appStyle = ThemeManager.DetectAppStyle(Current);

            // now set the custom accent and keep the current theme
            ThemeManager.ChangeAppStyle(Current,
                                        ThemeManager.GetAccent("Accent"),
                                        appStyle.Item1);

            //load cef settings
            CefSettings settings = new CefSettings();
            settings.UserAgent = "DalneRex Viewer|1";
            settings.CachePath = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "webcache");
            settings.RegisterScheme(new CefCustomScheme
            {
                SchemeName = CustomProtocolSchemeHandlerFactory.SchemeName,
                SchemeHandlerFactory = new CustomProtocolSchemeHandlerFactory(),
                IsCSPBypassing = true
            });

            //perform dependency check to make sure all relevant resources are in our output directory.
            Cef.Initialize(settings, true, browserProcessHandler: null);

            ViewerURL = "https://viewer.example";
            if (e.Args.Length > 0)
            {
                ViewerURL = e.Args[0];
            }
           
            // let the base Application class do what it needs
            base.OnStartup(e);
        }
        #endregion Methods

        /// <summary>
        /// A SchemeHandlerFactory must implement the interface ISchemeHandlerFactory
        /// </summary>
        public class FileResourceHandlerFactory : ISchemeHandlerFactory
        {
            string scheme;
            string host;
            string folder;
            string default_filename;

            public string Scheme { get { return scheme; } }

            /// <summary>
            /// Create a new FileResourceHandlerFactory
            /// </summary>
            /// <param name="scheme"></param>
            /// <param name="host"></param>
            /// <param name="folder"></param>
            /// <param name="default_filename"></param>
            public FileResourceHandlerFactory(string scheme, string host, string folder, string default_filename = "index.html")
            {
                this.scheme = scheme;
                this.host = host;
                this.folder = folder;
                this.default_filename = default_filename;
            }

            private string get_content(Uri uri, out string extension)
            {
                // Piece together the local path based upon the URL.
                // Note how we can mount a local folder (outside of our publish/output directory) 
                string filepath = uri.LocalPath.Substring(1);
                filepath = string.IsNullOrWhiteSpace(filepath) ? default_filename : filepath;
                extension = Path.GetExtension(filepath);

                return File.ReadAllText(Path.Combine(folder, filepath));
            }

            /// <summary>
            /// Create an IResourceHandler from the folder
            /// </summary>
            /// <param name="browser"></param>
            /// <param name="frame"></param>
            /// <param name="schemeName"></param>
            /// <param name="request"></param>
            /// <returns></returns>
            IResourceHandler ISchemeHandlerFactory.Create(IBrowser browser, IFrame frame, string schemeName, IRequest request)
            {
                string extension;

                // Pull out the URI, then parse out the path and file extension
                Uri myUri = new Uri(request.Url);

                return ResourceHandler.FromString(
                    get_content(myUri, out extension), extension);
            }
        }

        /// <summary>
        /// Implementation of <see cref="ISchemeHandlerFactory"/> (Factory for local:// URLS)
        /// </summary>
        /// <remarks>
        /// Note that this is a factory class, so a new instance will created for each request
        /// </remarks>
        public class CustomProtocolSchemeHandlerFactory : ISchemeHandlerFactory
        {
            /// <summary>
            /// "custom" Protocol name
            /// </summary>
            public const string SchemeName = "local";

            /// <summary>
            /// Create an instance of <see cref="IResourceHandler"/> to handle the request.
            /// </summary>
            /// <param name="browser">The browser</param>
            /// <param name="frame">The frame</param>
            /// <param name="schemeName">The schema name used (See <see cref="SchemeName"/>)</param>
            /// <param name="request">The request object</param>
            /// <returns></returns>
            public IResourceHandler Create(IBrowser browser, IFrame frame, string schemeName, IRequest request)
            {
                // Files are served to a page or frame being opened and to what local:// pages ask for, not to
                // a page from elsewhere (which may not read a local:// frame it opens).
                if (request.ResourceType != ResourceType.MainFrame && request.ResourceType != ResourceType.SubFrame
                    && (frame == null || frame.Url == null || !frame.Url.StartsWith(SchemeName + "://")))
                {
                    return null;
                }
                return new gsviewer.LocalSchemeHandler();
            }
        }

        public struct COPYDATASTRUCT
        {
            #region Fields
            public IntPtr dwData;
            public int cbData;
            [MarshalAs(UnmanagedType.LPStr)]
            public string lpData;
            #endregion Fields
        }
    }
}
