/*
 * Prepares the e-signature page on each GET. First, the query string's single token is passed
 * through clsCryptography.Decrypt and split into '#'-separated key=value entries, which give the
 * list item id, the page name and the group id. Next, the first ApplicationSetup row is read from
 * the SQLite config database; when its ESignature flag decrypts to "Y", the comment and signing
 * levels and the comment table are loaded. Last, the user's name, group and validation flag come
 * from the "LoginDetails" session string, or a guest entry is stored. Each stage has its own
 * try/catch, so a failure in one still lets the later ones run.
 */
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc.RazorPages;
using System;
using System.Data;
using System.Collections.Generic;
using static DalroVex;
using Microsoft.Extensions.Localization;
using Localisation.Services;
using System.Linq;
using MelviRel.Controllers;

namespace LannoVex.Pages.Home
{
    public class Esignature : PageModel
    {
        private readonly CommonLocalizationService localizer;
        private readonly IWebHostEnvironment Environment;
        private readonly IHttpContextAccessor httpContextAccessor;
        private string Form_Data_Json;
        public List<Select_List> DomainList;
        public int intCommentCategoryLevel = 0;
        /// <summary>
        /// Filled from ESignatureLevel only when e-signature is on; stays 0 otherwise.
        /// </summary>
        public int intMaxESignLevel = 0;
        /// <summary>
        /// Becomes "Li_" plus the value of the PGP entry, and stays empty when the token has no
        /// such entry.
        /// </summary>
        public string hdnLiId = "";
        /// <summary>
        /// Kept as "0" when the decoded token has no GP entry.
        /// </summary>
        public string strGroupId = "0";
        public string PageName = "";
        public string UserName = "";
        public string ApplicationUserGroup = "";
        public string ApplicationUserName = "";
        /// <summary>
        /// Stays "Y" unless GetLoginDetails overwrites it from a session entry.
        /// </summary>
        public string ESignValidation = "Y";
        public string Password = "";
        public string QueryParams = "";

        public DataTable DtComment = new DataTable();
        public DataTable ESignData = new DataTable();

        private clsSQL clsSQL = new clsSQL();

        private static Functions Functions = new Functions();

        public Esignature(CommonLocalizationService _identityLocalizer,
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
            ReportBuiderApiController ReportBuilderApi = new ReportBuiderApiController();

            string stQuery = "";
            clsSQLite objSQLite = new clsSQLite();
            DataTable dtSetup = new DataTable();
            Exception Err = null;

            string rootpath;

            try
            {
                DalroVex.GetAuthorizationDetails(ref UserName, ref Password);
                // QueryString.ToString() is empty when there is no query and starts with '?'
                // otherwise, so the check below skips the decoding for plain URLs.
                QueryParams = httpContextAccessor.HttpContext.Request.QueryString.ToString();
                if (QueryParams.Contains("?"))
                {
                    if (QueryParams.Contains("="))
                    {
                        // Only the text between the first and second '=' is decrypted, so "?q=abc"
                        // decrypts "abc". The result is then split on '#' into entries such as
                        // "GP=5".
                        var lstParam = clsCryptography.Decrypt(QueryParams.Split("=")[1]).Split('#').ToList();
                        // Each lookup keeps the first match, and its value is the text after the
                        // entry's first '='. An entry without '=' throws, and the catch below
                        // handles it.
                        var par_Li = lstParam.Where(x => x.StartsWith("PGP")).FirstOrDefault();
                        if (par_Li != null)
                            hdnLiId = "Li_" + par_Li.ToString().Split('=')[1];

                        var par_name = lstParam.Where(x => x.Contains("PGNM")).FirstOrDefault();
                        if (par_name != null)
                            PageName = par_name.ToString().Split('=')[1];

                        // StartsWith("GP") does not match an entry starting "PGP", so the two keys
                        // do not collide.
                        var par_groupid = lstParam.Where(x => x.StartsWith("GP")).FirstOrDefault();
                        if (par_groupid != null)
                            strGroupId = par_groupid.ToString().Split('=')[1];
                    }
                }
            }
            catch (Exception ex)
            {
                // The error is logged and shown through ErrorMsg, and the setup stage still runs.
                Functions.WriteErrorLogFile("OnGet-Try", ex.Message, ref Err, "ReportBuilder", string.Empty, "SE");
                TempData["ErrorMsg"] = ex.Message;
            }
            try
            {
                string strQuery = @"Select * from ApplicationSetup";
                DataTable dtApplicationSetup = objSQLite.GetSQLiteDataTable(strQuery, null, ref Err, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);

                if (dtApplicationSetup != null && dtApplicationSetup.Rows.Count > 0)
                {
                    // Any decrypted value other than "Y" leaves both levels at 0 and DtComment
                    // empty.
                    if (clsCryptography.Decrypt(dtApplicationSetup.Rows[0]["ESignature"].ToString()) == "Y")
                    {
                        // Convert.ToInt16 throws on non-numeric text such as "" and lands in
                        // CommentErrorMsg; "2" gives 2.
                        intCommentCategoryLevel = Convert.ToInt16(dtApplicationSetup.Rows[0]["ESignatureComment1"].ToString());
                        // Written through the class name, so the value is seen outside this
                        // request; this method only ever writes "Y".
                        ClsDeclaration.EsignApplicable = "Y";
                            
                        intMaxESignLevel = Convert.ToInt16(dtApplicationSetup.Rows[0]["ESignatureLevel"].ToString());

                        DtComment = ReportBuilderApi.PopulateComments(dtApplicationSetup, 1, ref Err);
                        // Err is shared by every call in this method and never reset, so this
                        // check sees whatever the last call left in it.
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
                // Without a stored login, "Username=Guest" is saved so that later requests find a
                // value.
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
            catch (Exception e )
            {
            }
        }

       
    }
}
