// Stand-in for the WebView2 browser control (Microsoft.Web.WebView2.WinForms and Microsoft.Web.WebView2.Core):
// the real control needs the native Windows WebView2 loader, which Mono on Linux doesn't have. No page is
// loaded and no script is run: the control is a plain Control that shows the address it is navigated to.
// Only the members that 002_TIPSY's frmWeb (Designer and print items) and frmTIPSY.tsmTSRUserGuide_Click call.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;

namespace Microsoft.Web.WebView2.Core
{
    public class CoreWebView2Environment
    {
        private CoreWebView2Environment(string browserExecutableFolder, string userDataFolder)
        {
            BrowserExecutableFolder = browserExecutableFolder;
            UserDataFolder = userDataFolder;
        }

        public string BrowserExecutableFolder { get; private set; }

        public string UserDataFolder { get; private set; }

        public static Task<CoreWebView2Environment> CreateAsync(string browserExecutableFolder, string userDataFolder)
        {
            return Task.FromResult(new CoreWebView2Environment(browserExecutableFolder, userDataFolder));
        }
    }

    public class CoreWebView2
    {
        private readonly WinForms.WebView2 view;

        internal CoreWebView2(WinForms.WebView2 view)
        {
            this.view = view;
        }

        public string Source { get; private set; }

        public void Navigate(string uri)
        {
            Source = uri;
            view.ShowAddress(uri);
        }

        // No script engine here: the script is not run, and the result is JSON null.
        public Task<string> ExecuteScriptAsync(string javaScript)
        {
            return Task.FromResult("null");
        }
    }
}

namespace Microsoft.Web.WebView2.WinForms
{
    public class WebView2 : Control, ISupportInitialize
    {
        private readonly Label label;

        public WebView2()
        {
            label = new Label();
            label.Dock = DockStyle.Fill;
            label.TextAlign = ContentAlignment.MiddleCenter;
            Controls.Add(label);
        }

        public CoreWebView2 CoreWebView2 { get; private set; }

        public bool AllowExternalDrop { get; set; }

        public object CreationProperties { get; set; }

        public Color DefaultBackgroundColor
        {
            get { return BackColor; }
            set { BackColor = value; }
        }

        public double ZoomFactor { get; set; }

        public Task EnsureCoreWebView2Async(CoreWebView2Environment environment)
        {
            if (CoreWebView2 == null) CoreWebView2 = new CoreWebView2(this);
            return Task.FromResult(0);
        }

        internal void ShowAddress(string uri)
        {
            label.Text = "This page can't be shown here (no web browser control under Mono).\r\n\r\n" + uri;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
