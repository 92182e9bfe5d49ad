// Stand-in for the WebView2 browser control (Microsoft.Web.WebView2), whose runtime exists only on Windows.
// It is not a browser: Navigate fetches the page from its URL and shows the page's text in the control.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;

namespace Microsoft.Web.WebView2.WinForms
{
    public class CoreWebView2CreationProperties { }

    public class WebView2 : Control, ISupportInitialize
    {
        readonly TextBox page = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill };

        public WebView2() { Controls.Add(page); }

        public bool AllowExternalDrop { get; set; }
        public CoreWebView2CreationProperties CreationProperties { get; set; }
        public Color DefaultBackgroundColor { get => page.BackColor; set => page.BackColor = value; }
        public double ZoomFactor { get; set; } = 1D;
        public CoreWebView2 CoreWebView2 { get; private set; }

        public Task EnsureCoreWebView2Async()
        {
            if (CoreWebView2 == null) CoreWebView2 = new CoreWebView2(this);
            return Task.FromResult(0);
        }

        internal void Show(string text) { if (page.IsHandleCreated && page.InvokeRequired) page.BeginInvoke((Action)(() => page.Text = text)); else page.Text = text; }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Microsoft.Web.WebView2.Core
{
    public class CoreWebView2
    {
        readonly WinForms.WebView2 view;
        internal CoreWebView2(WinForms.WebView2 view) { this.view = view; }

        public string Source { get; private set; }

        // Loads the page the way a browser waits for a server that is still starting, then shows its text.
        public async void Navigate(string uri)
        {
            Source = uri;
            using (var client = new HttpClient())
            {
                for (int attempt = 0; ; attempt++)
                {
                    try
                    {
                        string html = await client.GetStringAsync(uri);
                        if (Source == uri) view.Show(ToText(html));
                        return;
                    }
                    catch (HttpRequestException ex)
                    {
                        // A failed request is retried every 500 ms, 60 times (about 30 seconds),
                        // before the error text is shown. WebView2 itself does not retry a failed
                        // navigation.
                        if (attempt >= 60) { view.Show(uri + ": " + ex.Message); return; }
                        await Task.Delay(500);
                    }
                }
            }
        }

        static string ToText(string html)
        {
            html = Regex.Replace(html, "<(script|style)[^>]*>.*?</\\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            string text = Regex.Replace(html, "<[^>]+>", " ");
            text = System.Net.WebUtility.HtmlDecode(text);
            return Regex.Replace(text, "\\s*\\n\\s*", Environment.NewLine).Trim();
        }
    }
}
