/*
 * Moves files over FTP with FluentFTP and checks reachability with a ping. The two table builders
 * define the column layouts that UploadFile and DownloadFiles read row by row. Each transfer
 * method opens its own client, applies host, port, credentials and optional explicit TLS,
 * connects, does its work, then disconnects in a finally block. Errors are not thrown out of these
 * methods but come back through an out Exception; in the row loops each failure replaces the
 * previous one, so only the last error survives while later rows still run. Downloads first clear
 * the local target through the shared Functions instance.
 */
using System.Data;
using System.Net;
using System;
using System.Net.NetworkInformation;
using FluentFTP;
public class FTP_Controller
{
    /// <summary>
    /// Used by DownloadFiles to delete an existing local copy before each download.
    /// </summary>
    Functions Functions = new Functions();
    string Temp_str;
    public FTP_Controller()
    {

    }

    #region Check Internet Connection
    /// <summary>
    /// Sends one ICMP echo to URL, which must be a host name or IP address rather than a URL with a
    /// scheme. A reply other than Success yields a new exception naming the host. A ping that
    /// cannot be sent at all, such as one to an unresolvable name, passes its own exception
    /// through.
    /// </summary>
    public void CheckConnection(string URL, out Exception exception)
    {
        exception = null;
        Ping _ping = new Ping();
        PingReply _reply = null;
        try
        {
            _reply = _ping.Send(URL);
            if (_reply.Status != IPStatus.Success)
            {
                exception = new Exception("Unable to connect: -" + URL);
            }

        }
        catch (Exception Ex)
        {
            exception = Ex;
        }
        finally
        {
            if(_ping != null)
                _ping.Dispose();
        }

    }
    #endregion

    #region File_Upload_DataTable

    /// <summary>
    /// Builds the empty table UploadFile expects. DataTable column lookups by name fall back to a
    /// case-insensitive match, which is why reading "FTPFilePath" later still finds "FtpFilePath".
    /// </summary>
    public DataTable File_Upload_DataTable()
    {
        DataTable variable_var_DT = new DataTable();

        variable_var_DT.Columns.Add("FileDateTime", typeof(DateTime));
        variable_var_DT.Columns.Add("FtpFilePath", typeof(string));
        variable_var_DT.Columns.Add("LocalFilePath", typeof(string));
        variable_var_DT.Columns.Add("FileName", typeof(string));
        variable_var_DT.AcceptChanges();
        return variable_var_DT;
    }
    /// <summary>
    /// FilePath is joined to FileName with no separator, so it must already end in one: "/out/"
    /// plus "b.csv" gives "/out/b.csv". FileLocalPath is the local folder.
    /// </summary>
    public DataTable File_Download_DataTable()
    {
        DataTable variable_var_DT = new DataTable();

        variable_var_DT.Columns.Add("FileDateTime", typeof(DateTime));
        variable_var_DT.Columns.Add("FilePath", typeof(string));
        variable_var_DT.Columns.Add("FileName", typeof(string));
        variable_var_DT.Columns.Add("FileLocalPath", typeof(string));
        variable_var_DT.AcceptChanges();
        return variable_var_DT;
    }
    #endregion

    /// <summary>
    /// For each row, uploads Path.Combine(LocalFilePath, FileName) to FtpFilePath + "\\" +
    /// FileName, overwriting any remote file and creating missing remote folders. For example,
    /// "C:\out", "/in" and "a.txt" send C:\out\a.txt to "/in\a.txt".
    /// </summary>
    public void UploadFile(string URL, DataTable File_DT, out Exception exception,
        string ftpUserID = "", string ftpPassword = "", int ftpPort = 21, bool Is_Secure = false)
    {
        
        exception = null;
        try
        {
            string FilePath = string.Empty;
            string Temp_str = string.Empty;
            using (FtpClient ftpClient = new FtpClient())
            {
                try
                {
                    ftpClient.Host = URL;
                    ftpClient.Port = ftpPort;

                    // An empty user ID logs in anonymously with a fixed password and ignores
                    // ftpPassword. A null ID is not equal to string.Empty, so it takes the first
                    // branch.
                    if (ftpUserID != string.Empty)
                        ftpClient.Credentials = new NetworkCredential(ftpUserID, ftpPassword);
                    else
                        ftpClient.Credentials = new NetworkCredential("anonymous", "janeDoe@contoso.com");

                    // Explicit mode connects in plain text and then upgrades the control channel
                    // to TLS before logging in.
                    if (Is_Secure)
                    {
                        ftpClient.Config.EncryptionMode = FtpEncryptionMode.Explicit;
                    }
                    ftpClient.Connect();
                    // This is set after Connect but before the loop, and it governs the data
                    // connection each transfer opens. PASVEX uses passive mode but connects to the
                    // control connection's host instead of the address the server reports.
                    ftpClient.Config.DataConnectionType = FtpDataConnectionType.PASVEX;

                    for (int i = 0; i < File_DT.Rows.Count; i++)
                    {
                        try
                        {
                            Temp_str = File_DT.Rows[i]["FTPFilePath"].ToString();
                            ftpClient.UploadFile(System.IO.Path.Combine(File_DT.Rows[i]["LocalFilePath"].ToString(), File_DT.Rows[i]["FileName"].ToString()),
                               (File_DT.Rows[i]["FtpFilePath"].ToString() + "\\" + File_DT.Rows[i]["FileName"].ToString()),
                               FtpRemoteExists.Overwrite, true);
                            // Fixed 200 ms pause per file, so ten rows add about two seconds.
                            System.Threading.Thread.Sleep(200);
                        }
                        catch (Exception ex)
                        {
                            // Catching per row lets the remaining files continue. The message is
                            // prefixed with the file name and overwrites any earlier row's error.
                            exception = new Exception(File_DT.Rows[i]["FileName"].ToString() + ":-" + ex.Message);
                        }
                    }
                }
                catch (Exception Ex)
                {
          // Connection or setup failures end up here and skip every row.
          exception = new Exception("ftpClient:-" + Ex.Message);
                }
                finally
                {
                    if (ftpClient != null)
                    {
                        ftpClient.Disconnect();
            ftpClient.Dispose();
                    }
                }
            }
        }
        catch (Exception ex)
        {
            // Also catches anything thrown from the finally block, such as a failing Disconnect,
            // and replaces the inner message.
            exception = new Exception("UploadFile:-" + ex.Message);
        }
    }

    /// <summary>
    /// For each row, removes the local copy and then downloads FilePath + FileName into
    /// Path.Combine(FileLocalPath, FileName). Resume would continue a partial local file, so the
    /// preceding delete decides whether the transfer starts from zero. Retry verifies the download
    /// and repeats it on a mismatch.
    /// </summary>
    public void DownloadFiles(string URL, DataTable File_DT, out Exception exception,
    string ftpUserID = "", string ftpPassword = "", int ftpPort = 21, bool Is_Secure = false)
    {
        
        exception = null;
        try
        {
            string FilePath = string.Empty;
            string Temp_str = string.Empty;
            using (FtpClient ftpClient = new FtpClient())
            {
                try
                {
                    ftpClient.Host = URL;
                    ftpClient.Port = ftpPort;

                    if (ftpUserID != string.Empty)
                        ftpClient.Credentials = new NetworkCredential(ftpUserID, ftpPassword);
                    else
                        ftpClient.Credentials = new NetworkCredential("anonymous", "janeDoe@contoso.com");

                    if (Is_Secure)
                    {
                        ftpClient.Config.EncryptionMode = FtpEncryptionMode.Explicit;
                    }
                    ftpClient.Connect();
                    ftpClient.Config.DataConnectionType = FtpDataConnectionType.PASVEX;

                    for (int i = 0; i < File_DT.Rows.Count; i++)
                    {
                        try
                        {
                            Temp_str = File_DT.Rows[i]["FileLocalPath"].ToString();
                            FilePath = File_DT.Rows[i]["FilePath"].ToString();
                            // Takes the folder and the file name separately, matching the local
                            // path built below.
                            Functions.DeleteFile(Temp_str, File_DT.Rows[i]["FileName"].ToString());

                            ftpClient.DownloadFile(System.IO.Path.Combine(Temp_str, File_DT.Rows[i]["FileName"].ToString()), FilePath + File_DT.Rows[i]["FileName"].ToString(),
                                FtpLocalExists.Resume, FtpVerify.Retry);
                            System.Threading.Thread.Sleep(200);
                        }
                        catch (Exception ex)
                        {
                            exception = new Exception(File_DT.Rows[i]["FileName"].ToString() + ":-" + ex.Message);
                        }
                    }
                }
                catch (Exception Ex)
                {
          exception = new Exception("ftpClient:-" + Ex.Message);
                }
                finally
                {
                    if (ftpClient != null)
                    {
                        ftpClient.Disconnect();
            ftpClient.Dispose();
                    }
                }
            }
        }
        catch (Exception ex)
        {
            exception = new Exception("DownloadFiles:-" + ex.Message);
        }
    }

    /// <summary>
    /// Returns true only when both Connect and DeleteFile complete without throwing;
    /// ftpFileNamePath is the full remote path. No data connection type is set because DELE uses
    /// only the control channel.
    /// </summary>
    public bool DeleteFile(string URL,string ftpFileNamePath, out Exception exception,
        string ftpUserID = "", string ftpPassword = "", int ftpPort = 21, bool Is_Secure = false)
    {
        bool b_ftpResult = false;
        exception = null;
        using (FtpClient ftpClient = new FtpClient())
        {
            try
            {
                ftpClient.Host = URL;
                ftpClient.Port = ftpPort;

                if (ftpUserID != string.Empty)
                    ftpClient.Credentials = new NetworkCredential(ftpUserID, ftpPassword);
                else
                    ftpClient.Credentials = new NetworkCredential("anonymous", "janeDoe@contoso.com");

                if (Is_Secure)
                {
                    ftpClient.Config.EncryptionMode = FtpEncryptionMode.Explicit;
                }
                ftpClient.Connect();
                ftpClient.DeleteFile(ftpFileNamePath);
                b_ftpResult = true;
            }
            catch (Exception Ex)
            {
                exception = Ex;
            }
            finally
            {
                if (ftpClient != null)
                {
                    ftpClient.Disconnect();
          ftpClient.Dispose();
                }
            }
            return b_ftpResult;
        }
    }

    /// <summary>
    /// Pulls the HTTP status from a WebException that carries an HttpWebResponse. For any other
    /// exception it returns 0, which is not a named HttpStatusCode value.
    /// </summary>
    HttpStatusCode GetHttpStatusCode(Exception err)
    {
        if (err is WebException)
        {
            WebException we = (WebException)err;
            if (we.Response is HttpWebResponse)
            {
                HttpWebResponse response = (HttpWebResponse)we.Response;
                return response.StatusCode;
            }
        }
        return 0;
    }

    public void DeleteMultipleFile(string URL, string fileName, string filePath, DataTable File_DT, string ftpUserID, string ftpPassword, string AssemblyName, out Exception exception)
    {
        exception = null;
        try
        {
            using (WebClient _ftpWebClient = new WebClient())
            {
                _ftpWebClient.Credentials = new NetworkCredential(ftpUserID, ftpPassword);

                for (int i = 0; i < File_DT.Rows.Count; i++)
                {
                    string PartImage = URL + File_DT.Rows[i]["FileName"].ToString();
                }
            }
        }
        catch (Exception Ex)
        {
            exception = Ex;
        }
        finally
        { }
    }
}
