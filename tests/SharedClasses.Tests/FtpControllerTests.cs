/*
 * Exercises FTP_Controller against a live FTP server whose address and login come from environment
 * variables, with local defaults. One test uploads two CSV files into a fresh remote directory and
 * downloads them over a stale local copy. It then deletes them, checking that a second delete of
 * the same file fails and reports an exception. The other test pings a loopback port that was just
 * freed and expects CheckConnection to report an exception.
 */
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Sockets;
using Xunit;

/// <summary>
/// Runs against the vsftpd that ftp/ftp-server.sh starts on this machine; FTP_TEST_HOST, FTP_TEST_PORT, FTP_TEST_USER
/// and FTP_TEST_PASSWORD point elsewhere.
/// </summary>
public class FtpControllerTests
{
    /// <summary>
    /// Returns the environment variable's value, or the fallback when the variable is unset.
    /// </summary>
    static string Setting(string name, string fallback) => Environment.GetEnvironmentVariable(name) ?? fallback;
    readonly string host = Setting("FTP_TEST_HOST", "127.0.0.1");
    /// <summary>
    /// Convert.ToInt32 throws FormatException if FTP_TEST_PORT holds non-numeric text, which fails
    /// construction of the test class and with it every test here.
    /// </summary>
    readonly int port = Convert.ToInt32(Setting("FTP_TEST_PORT", "2121"));
    readonly string user = Setting("FTP_TEST_USER", "ftptest");
    readonly string password = Setting("FTP_TEST_PASSWORD", "ftptest");

    [Fact]
    public void UploadDownloadAndDeleteFiles()
    {
        FTP_Controller ftp = new FTP_Controller();
        // A GUID-named remote directory keeps separate runs apart; the "N" format gives 32 hex
        // digits with no hyphens.
        string remoteDir = "/reports_" + Guid.NewGuid().ToString("N");
        string localDir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ftp_up_" + Guid.NewGuid().ToString("N"))).FullName;
        string downloadDir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ftp_down_" + Guid.NewGuid().ToString("N"))).FullName;
        File.WriteAllText(Path.Combine(localDir, "Shift_A.csv"), "Tag,Value\nFT101,2.5\n");
        File.WriteAllText(Path.Combine(localDir, "Shift_B.csv"), "Tag,Value\nFT102,4.0\n");
        // Seeds a stale Shift_A.csv in the download folder, so the later content check proves the
        // download overwrites an existing file.
        File.WriteAllText(Path.Combine(downloadDir, "Shift_A.csv"), "old copy");

        DataTable upload = ftp.File_Upload_DataTable();
        DataTable download = ftp.File_Download_DataTable();
        foreach (string name in new[] { "Shift_A.csv", "Shift_B.csv" })
        {
            // Rows.Add is positional. Upload rows are time, remote directory, local directory and
            // file name; download rows are time, remote directory with a trailing slash, file name
            // and local directory. Each must match the column order of the table the controller
            // returned.
            upload.Rows.Add(DateTime.Now, remoteDir, localDir, name);
            download.Rows.Add(DateTime.Now, remoteDir + "/", name, downloadDir);
        }

        ftp.UploadFile(host, upload, out Exception exception, user, password, port);
        Assert.Null(exception);
        ftp.DownloadFiles(host, download, out exception, user, password, port);
        Assert.Null(exception);
        Assert.Equal("Tag,Value\nFT101,2.5\n", File.ReadAllText(Path.Combine(downloadDir, "Shift_A.csv")));
        Assert.Equal("Tag,Value\nFT102,4.0\n", File.ReadAllText(Path.Combine(downloadDir, "Shift_B.csv")));

        Assert.True(ftp.DeleteFile(host, remoteDir + "/Shift_A.csv", out exception, user, password, port));
        Assert.Null(exception);
        // Deleting the already deleted file returns false and also sets the exception, so a
        // failure shows in both the return value and the out parameter.
        Assert.False(ftp.DeleteFile(host, remoteDir + "/Shift_A.csv", out exception, user, password, port));
        Assert.NotNull(exception);
        // Removes the second file so neither uploaded file is left on the server.
        Assert.True(ftp.DeleteFile(host, remoteDir + "/Shift_B.csv", out exception, user, password, port));
    }

    [Fact]
    public void PingToAPortWithNothingListeningReportsFailure()
    {
        // Port 0 lets the operating system pick a free port; stopping the listener at once leaves
        // that port with nothing listening.
        TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int freePort = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();

        // The target is one host:port string, unlike the separate host and port arguments of the
        // transfer methods.
        new FTP_Controller().CheckConnection("127.0.0.1:" + freePort, out Exception exception);

        Assert.NotNull(exception);
    }
}
