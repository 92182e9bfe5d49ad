/*
 * Drives the report form page. On GET, PageLoad decodes the query token for the list item id, page
 * name and group id. It then loads that group's Configuration_Setting rows into DT_Controls, which
 * describe the form's controls. After that, it reads the e-signature settings and comments from
 * ApplicationSetup and takes the user details from the "LoginDetails" session string. On POST,
 * OnPostSaveData hands every form field to clsCreateReport and streams the resulting PDF. If no
 * PDF comes back, it restores the group id and page name from hidden fields, reruns PageLoad and
 * shows the page again with the error. TotalPages derives from Count and PageSize.
 */
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc.RazorPages;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using static DalroVex;
using Microsoft.Extensions.Localization;

using Localisation.Services;
using MelviRel.Controllers;


namespace LannoVex.Pages.Home
{
    public class ReportBuilder : PageModel
    {
        private readonly CommonLocalizationService localizer;
        private readonly IWebHostEnvironment Environment;
        private readonly IHttpContextAccessor httpContextAccessor;
        private string Form_Data_Json;
        public List<Select_List> DomainList;
        public int intCommentCategoryLevel = 0;
        public string hdnLiId = "";
        public string strGroupId = "0";
        public string PageName = "";
        public string UserName = "";
        public string ApplicationUserGroup = "";
        public string ApplicationUserName = "";
        public string ESignValidation = "Y";
        public string Password = "";
        /// <summary>
        /// Null when the query fails, and empty when the group has no settings; each case is logged
        /// differently below.
        /// </summary>
        public DataTable DT_Controls = new DataTable();
        public string QueryParams = "";
        public DataTable DtComment = new DataTable();

        private clsSQL clsSQL = new clsSQL();

        /// <summary>
        /// Defaults to 1 because TotalPages divides by it, and decimal.Divide throws on 0.
        /// </summary>
        public int PageSize { get; set; } = 1;
        public int CurrentPage { get; set; } = 1;

        public ReportBuilder(CommonLocalizationService _identityLocalizer,
            IHttpContextAccessor _httpContextAccessor,
            IWebHostEnvironment _environment)
        {
            localizer = _identityLocalizer;
            httpContextAccessor = _httpContextAccessor;
            Environment = _environment;
        }

        public void OnGet()
        {
            PageLoad();
        }

        public void PageLoad()
        {
            MelviRel.Controllers.ReportBuiderApiController ReportBuilderApi = new MelviRel.Controllers.ReportBuiderApiController();

            string stQuery = "";
            clsSQLite objSQLite = new clsSQLite();
            DataTable dtSetup = new DataTable();
            Exception Err = null;
            string rootpath;

            try
            {
                DalroVex.GetAuthorizationDetails(ref UserName, ref Password);

                // QueryString.ToString() is empty for a plain URL and starts with '?' otherwise.
                QueryParams = httpContextAccessor.HttpContext.Request.QueryString.ToString();
                if (QueryParams.Contains("?"))
                {
                    if (QueryParams.Contains("="))
                    {
                        // Only the text between the first and second '=' is decrypted, then split
                        // on '#' into key=value entries; an entry missing '=' throws into the
                        // catch below.
                        var lstParam = clsCryptography.Decrypt(QueryParams.Split("=")[1]).Split('#').ToList();
                        var par_Li = lstParam.Where(x => x.StartsWith("PGP")).FirstOrDefault();
                        if (par_Li != null)
                            hdnLiId = "Li_" + par_Li.ToString().Split('=')[1];

                        var par_name = lstParam.Where(x => x.Contains("PGNM")).FirstOrDefault();
                        if (par_name != null)
                            PageName = par_name.ToString().Split('=')[1];

                        // StartsWith("GP") does not match an entry starting "PGP", so the two keys
                        // stay apart.
                        var par_groupid = lstParam.Where(x => x.StartsWith("GP")).FirstOrDefault();
                        if (par_groupid != null)
                            strGroupId = par_groupid.ToString().Split('=')[1];
                    }
                }
                stQuery = " Select ConfigSettingId ,GroupId,SettingGroupCode,SettingCode,SrNo,ControlType,ControlSuffix,ControlText,ControlValidate,";
                stQuery += " ControlMinValue,ControlMaxValue,ControlTextLength,ControlDropDownValue, ControlDefaultValue, ControlNote,DisplayControl ";
                stQuery += ",SourceId  ,SqlQuery  ,Webmethod ,JSEvent";
                stQuery += ",PopluateOnload ,ControlImageClass,DisplayEsignHeader,Part_of_FileName,Part_of_FolderName";
                stQuery += " from Configuration_Setting";

                // Sorting by SettingGroupCode and then SrNo gives the display order of the
                // controls. With no GP entry, the group id "0" is bound.
                stQuery += " Where GroupId=@GroupId Order by SettingGroupCode,SrNo";
                SQLiteParameter[] sqlParams = { new SQLiteParameter("@GroupId", strGroupId) };

                DT_Controls = objSQLite.GetSQLiteDataTable(stQuery, sqlParams, ref Err, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                // A null table sets ErrorMsg and logs only if Err holds an error. Zero rows only
                // write a log entry, and the page still renders.
                if (DT_Controls == null)
                {
                    TempData["ErrorMsg"] = "Config setting is null";
                    if (Err != null)
                        Functions.WriteErrorLogFile("OnGet-Config setting is null", Err.Message + "\r\n Query:-" + stQuery, ref Err, "ReportBuilder", string.Empty, "SE");
                }
                else if (DT_Controls.Rows.Count == 0)
                {
                    Functions.WriteErrorLogFile("OnGet-Config DT_Controls count 0", "", ref Err, "ReportBuilder", string.Empty, "SE");
                }

            }
            catch (Exception ex)
            {
                // The error is logged and shown, and the later stages still run.
                Functions.WriteErrorLogFile("OnGet-Try", ex.Message, ref Err, "ReportBuilder", string.Empty, "SE");
                TempData["ErrorMsg"] = ex.Message;
            }
            try
            {
                string strQuery = "Select * from ApplicationSetup";
                DataTable dtApplicationSetup = objSQLite.GetSQLiteDataTable(strQuery, null, ref Err, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);

                if (dtApplicationSetup != null && dtApplicationSetup.Rows.Count > 0)
                {
                    // Any decrypted value other than "Y" leaves intCommentCategoryLevel at 0 and
                    // DtComment empty.
                    if (clsCryptography.Decrypt(dtApplicationSetup.Rows[0]["ESignature"].ToString()) == "Y")
                    {
                        // Unlike the Esignature page, this page does not read ESignatureLevel.
                        // Non-numeric text throws into CommentErrorMsg.
                        intCommentCategoryLevel = Convert.ToInt16(dtApplicationSetup.Rows[0]["ESignatureComment1"].ToString());
                        // Written through the class name, so the value is visible beyond this
                        // request; only "Y" is ever written here.
                        ClsDeclaration.EsignApplicable = "Y";
                        DtComment = ReportBuilderApi.PopulateComments(dtApplicationSetup, 1, ref Err);
                        // Err is never reset between calls, so this check reflects the last call
                        // that set it.
                        if (Err != null)
                        {
                            TempData["CommentErrorMsg"] = Err.Message;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                TempData["CommentErrorMsg"] = ex.Message;
            }
            rootpath = Environment.WebRootPath;
            try
            {
                // Without a stored login, "Username=Guest" is saved for later requests.
                if (httpContextAccessor.HttpContext.Session.GetString("LoginDetails") != null)
                {
                    // 2. Take string from above and send it to "GetLoginDetails function"
                    string login_details = httpContextAccessor.HttpContext.Session.GetString("LoginDetails");
                    if (login_details != null)
                    {
                        DalroVex.GetLoginDetails(login_details, ref ApplicationUserName, ref ApplicationUserGroup, ref ESignValidation, ref Err);
                    }
                }
                else
                {
                    HttpContext.Session.SetString("LoginDetails", "Username=Guest");
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// The form's fields go to the report engine (017 clsCreateReport); the report comes back as a PDF. A report that
        /// fails shows the page again with the engine's message.
        /// </summary>
        public Microsoft.AspNetCore.Mvc.IActionResult OnPostSaveData()
        {
            Exception Err = null;
            // Every posted field except the antiforgery token becomes a name/value pair. A field
            // posted more than once arrives as one comma-joined string through
            // StringValues.ToString().
            List<FormFields> entityData = Request.Form.Where(x => x.Key != "__RequestVerificationToken").Select(x => new FormFields { name = x.Key, value = x.Value.ToString() }).ToList();
            // Of its outputs, only pdfDocument and Err are used here.
            new SelveLor.clsCreateReport(entityData).CreateReport(out Syncfusion.Pdf.PdfDocument pdfDocument, out Syncfusion.XlsIO.IWorkbook workbook, out Err, out string ErrorFileName, out string ESignApplicable, out DataTable Reports_ESignature_Log);
            // A PDF is returned only when there is no error and a document exists.
            if (Err == null && pdfDocument != null)
            {
                MemoryStream stream = new MemoryStream();
                pdfDocument.Save(stream);
                // The saved document bytes are copied out of the stream and sent with a PDF
                // content type.
                return File(stream.ToArray(), "application/pdf");
            }
            // When there is no error but also no document, the localized "Record_Not_Found" text
            // is shown instead.
            TempData["ErrorMsg"] = Err != null ? Err.Message : localizer.Get("Record_Not_Found");
            // The group id and page name come from hidden form fields so that PageLoad rebuilds
            // the same controls; PageLoad replaces them only if the request's query string carries
            // its own entries.
            strGroupId = Request.Form["hdn_GroupId"];
            PageName = Request.Form["hdnPageName"];
            PageLoad();
            return Page();
        }

        public long Count { get; set; }

        public int TotalPages
        {
            // Rounds up, so Count 45 with PageSize 10 gives 4.5, which becomes 5; Count 0 gives 0.
            get { return (int)Math.Ceiling(decimal.Divide(Count, PageSize)); }
        }

        /// <summary>
        /// A single static instance shared by every page instance and request.
        /// </summary>
        private static Functions Functions = new Functions();
    }
}
