/*
 * Defines three forms that each host a WebView2 browser and start an external executable alongside
 * it. ReportApplication, the form Program runs, starts an executable from the application's
 * startup folder with no window, then browses to a fixed local address. When it closes, it ends
 * that program by process name. ReportApp and ReportApp_Manual work the same way, except that the
 * user types the executable path and the URL. Their close button ends the program by name and
 * exits the application. In every form, the browser has to finish initializing before it can
 * navigate.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace WinFormsApp1
{
    public partial class ReportApp : Form
    {
        public ReportApp()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            this.WindowState = FormWindowState.Normal;
            // Screen.Bounds is the whole primary monitor, including the area under the taskbar, so
            // the form covers the full screen.
            Bounds = Screen.PrimaryScreen.Bounds;

            webView21.Height = this.Height;
            webView21.Width = this.Width;

        }

        private void btnTest_Click(object sender, EventArgs e)
        {

            // Only an exactly empty box is rejected, so text made only of spaces still goes on to
            // Process.Start.
            if (txtEXEPAth.Text == string.Empty)
            {
                MessageBox.Show("Enter URL");

                return;
            }

            string strFullPath = txtEXEPAth.Text;

            Process oProcess = new Process();

            oProcess.StartInfo.FileName = strFullPath;
            oProcess.StartInfo.CreateNoWindow = true;
            oProcess.Start();
            // InitBrowser is reached only if Start returned without throwing.
            InitBrowser();
        }

        /// <summary>
        /// Because this method is async void, the caller returns at the first await, and navigation
        /// happens later on the UI thread.
        /// </summary>
        public async void InitBrowser()
        {
            await InitializeWebView();

            try
            {
                // WebView2 throws ArgumentException for a string that is not a valid URI, such as
                // empty text, and that case is reported here.
                webView21.CoreWebView2.Navigate(txturl.Text);
            }
            catch (ArgumentException)
            {
                MessageBox.Show("Enter URL");
            }

        }

        async Task InitializeWebView()
        {
            // CoreWebView2 stays null until this completes, which is why each InitBrowser awaits
            // it before calling Navigate.
            await webView21.EnsureCoreWebView2Async();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            if (txtEXEPAth.Text != string.Empty)
            {

                string strPath = txtEXEPAth.Text;

                string strfilename = Path.GetFileNameWithoutExtension(strPath);

                // The name has no extension, to match ProcessName. When nothing is running,
                // FirstOrDefault gives null, and when several match, only the first is killed.
                Process running = Process.GetProcessesByName(strfilename).FirstOrDefault();

                if (running != null)
                    running.Kill();

                Application.Exit();
            }
            else
                Application.Exit();
        }
    }

    public partial class ReportApplication : Form
    {
        /// <summary>
        /// This starts as the startup folder. Load replaces it with the full executable path, and
        /// FormClosing reads that path back.
        /// </summary>
        string strApplicationPath = Application.StartupPath;

        public ReportApplication()
        {
            InitializeComponent();
        }

        private void ReportApplication_Load(object sender, EventArgs e)
        {
            this.WindowState = FormWindowState.Normal;
            // FixedSingle stops the user from resizing the window.
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            Bounds = Screen.PrimaryScreen.Bounds;

            webView21.Size = new Size(Width, Height);

            // Load runs once per form, so the server name is joined to this field only once, and
            // closing reuses the result.
            strApplicationPath = Path.Combine(strApplicationPath, "DalviTor_2_3_WebApplication.exe");

            // The working directory is set to the executable's own folder, so relative paths
            // inside the started program resolve there and not in this application's current
            // directory.
            ProcessStartInfo startInfo = new ProcessStartInfo
            {
                FileName = strApplicationPath,
                WorkingDirectory = Path.GetDirectoryName(strApplicationPath),
                CreateNoWindow = true
            };

            Process.Start(startInfo);

            // This is not awaited, so Load returns while the browser is still initializing.
            InitBrowser();
        }

        public async void InitBrowser()
        {
            await InitializeWebView();

            webView21.CoreWebView2.Navigate("http://localhost:5005");

        }

        async Task InitializeWebView()
        {
            await webView21.EnsureCoreWebView2Async();
        }

        private void ReportApplication_FormClosing(object sender, FormClosingEventArgs e)
        {
            // For example, "DalviTor_2_3_WebApplication.exe" becomes
            // "DalviTor_2_3_WebApplication", which matches ProcessName because that has no
            // extension.
            string strfilename = Path.GetFileNameWithoutExtension(strApplicationPath);

            Process running = Process.GetProcessesByName(strfilename).FirstOrDefault();

            if (running != null)
                running.Kill();
        }
    }

    public partial class ReportApp_Manual : Form
    {
        public ReportApp_Manual()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            WindowState = FormWindowState.Normal;
            Bounds = Screen.PrimaryScreen.Bounds;

            webView21.Height = Height;
            webView21.Width = Width;
        }

        private void btnTest_Click(object sender, EventArgs e)
        {
            if (txtEXEPAth.Text == string.Empty)
            {
                MessageBox.Show("Enter URL");
                return;
            }

            Process exeProcess = new Process();
            exeProcess.StartInfo.FileName = txtEXEPAth.Text;
            exeProcess.StartInfo.CreateNoWindow = true;
            exeProcess.Start();

            InitBrowser();
        }

        public async void InitBrowser()
        {
            await InitializeWebView();
            try
            {
                webView21.CoreWebView2.Navigate(txturl.Text);
            }
            catch (ArgumentException)
            {
                MessageBox.Show("Enter URL");
            }
        }

        async Task InitializeWebView()
        {
            await webView21.EnsureCoreWebView2Async();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            if (txtEXEPAth.Text != string.Empty)
            {
                string strfilename = Path.GetFileNameWithoutExtension(txtEXEPAth.Text);

                Process running = Process.GetProcessesByName(strfilename).FirstOrDefault();

                // If no path was entered, no process lookup runs, and only Application.Exit
                // follows.
                if (running != null)
                    running.Kill();
            }

            Application.Exit();
        }
    }
}
