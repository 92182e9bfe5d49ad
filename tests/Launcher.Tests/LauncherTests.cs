/*
 * Opens the two launcher forms on the test thread and checks, from the text their browser control
 * shows, that the web application's login page appears. The constructor first builds the config
 * database once with the repository script. The first test also checks that the form starts
 * exactly one web application process and ends it on close. The second checks that the manual form
 * refuses to start without a path.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using WinFormsApp1;
using Xunit;

public class LauncherTests
{
    const string WebApplication = "DalviTor_2_3_WebApplication";

    public LauncherTests()
    {
        // The web application reads its config database from Database/ beside it, made as the README's start makes it.
        string folder = AppDomain.CurrentDomain.BaseDirectory;
        string db = Path.Combine(folder, "Database", "ConfigDB.db");
        if (!File.Exists(db))
        {
            Directory.CreateDirectory(Path.GetDirectoryName(db));
            string script = Path.GetFullPath(Path.Combine(folder, "../../../../../Database/create-config-db.sh"));
            // WaitForExit makes sure the database file is complete before a form reads it.
            Process.Start("bash", $"\"{script}\" \"{db}\" TalveTorConfig").WaitForExit();
        }
    }

    static string PageText(Form form) => form.Controls.Find("webView21", false)[0].Controls[0].Text;

    static bool WaitFor(Func<bool> condition, int seconds = 60)
    {
        var until = DateTime.Now.AddSeconds(seconds);
        // DoEvents lets the forms' posted updates, such as the page text, run between polls. The
        // final check also counts a condition that is met right at the deadline.
        while (!condition() && DateTime.Now < until) { Application.DoEvents(); System.Threading.Thread.Sleep(100); }
        return condition();
    }

    [Fact]
    public void LauncherStartsWebApplicationShowsLoginAndStopsItOnClose()
    {
        var form = new ReportApplication();
        // Under the test host the program's folder is the host's: point the form at the folder the build filled.
        typeof(ReportApplication).GetField("strApplicationPath", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
            .SetValue(form, AppDomain.CurrentDomain.BaseDirectory);
        form.Show();
        Assert.True(WaitFor(() => PageText(form).Contains("User name")), PageText(form));
        Assert.Single(Process.GetProcessesByName(WebApplication));

        form.Close();
        Assert.True(WaitFor(() => Process.GetProcessesByName(WebApplication).Length == 0, 10));
        Assert.True(form.IsDisposed);
    }

    [Fact]
    public void ManualFormNeedsPathThenStartsProgramAndShowsUrl()
    {
        var form = new ReportApp_Manual();
        form.Show();
        Button test = form.Controls.OfType<Button>().Single(b => b.Name == "btnTest");
        string shown = null;
        // The test expects PerformClick to return only after the message form closes. This timer
        // ticks inside that form's message loop, records its text and closes it.
        var closer = new Timer { Interval = 200 };
        closer.Tick += (s, e) =>
        {
            Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
            if (box == null) return;
            shown = box.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(box) as string ?? box.Text;
            box.Close();
        };
        closer.Start();
        test.PerformClick();
        closer.Stop();
        Assert.Equal("Enter URL", shown);
        Assert.Empty(Process.GetProcessesByName(WebApplication));

        form.Controls.Find("txtEXEPAth", false)[0].Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, WebApplication + ".exe");
        form.Controls.Find("txturl", false)[0].Text = "http://localhost:5005/Login";
        test.PerformClick();
        try
        {
            Assert.True(WaitFor(() => PageText(form).Contains("User name")), PageText(form));
        }
        finally
        {
            // Killing the process here keeps a failed wait from leaving it running into the other
            // test, whose Assert.Single would then fail.
            Process.GetProcessesByName(WebApplication).ToList().ForEach(p => p.Kill());
            form.Dispose();
        }
    }
}
