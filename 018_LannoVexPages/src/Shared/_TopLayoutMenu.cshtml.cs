/*
 * Renders the page header: a horizontal menu built from the groups table in a SQLite configuration
 * database, then a right-hand bar with an optional licence badge, an optional clock, a Home link
 * and the current user name. The user name and a suffix added to every menu link both come from
 * the session's "LoginDetails" text, which is set to "Username=Guest" when absent. Each menu link
 * carries a "para" query value that is encrypted by clsCryptography and holds the group id, the
 * parent id, the group name and that suffix. Only level-0 and level-1 groups are rendered.
 */
using Microsoft.AspNetCore.Mvc;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using static DalroVex;
using Localisation.Services;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc.Razor.Internal;
using Microsoft.AspNetCore.Mvc.RazorPages;
using Microsoft.Extensions.Caching.Memory;

namespace LannoVex.Pages.Shared
{
    internal sealed class Pages_Shared__TopLayoutMenu : Page
    {
        /// <summary>
        /// The RazorInject properties are filled by the Razor page activator before ExecuteAsync
        /// runs. The constructor does not set them.
        /// </summary>
        [RazorInject]
        public IMemoryCache cache { get; private set; }

        [RazorInject]
        public IHttpContextAccessor httpContextAccessor { get; private set; }

        [RazorInject]
        public CommonLocalizationService localizer { get; private set; }

        public override async Task ExecuteAsync()
        {
            WriteLiteral("\r\n");
            WriteLiteral("\r\n");
            WriteLiteral("<header class=\"main-header\">\r\n");

            string loginDetails = "";
            string userName = "";
            ISession session = httpContextAccessor.HttpContext.Session;
            // Defaulting to Guest means ParseLoginDetails always gets at least one pair here. The
            // header therefore shows "Guest" before anyone has logged in.
            if (session.GetString("LoginDetails") == null)
            {
                session.SetString("LoginDetails", "Username=Guest");
            }
            loginDetails = session.GetString("LoginDetails");

            // For "Username=Guest" this gives [("Username","Guest")], so userName becomes "Guest".
            // Only the first pair's value is used, whatever its key.
            List<Tuple<string, string>> loginValues = ParseLoginDetails(loginDetails);
            if (loginValues.Count > 0)
            {
                userName = loginValues[0].Item2;
            }

            string paraSuffix = string.Empty;
            clsSQLite sqlite = new clsSQLite();
            Exception sqlError = null;
            DataTable groups = new DataTable();
            string query = "";

            if (loginDetails != null)
            {
                // Question marks are stripped, and the text is appended after a '#' to every
                // encrypted link parameter. For example, "Username=Guest" becomes
                // "#Username=Guest".
                paraSuffix = "#" + loginDetails.Replace("?", "");
            }
            // Every row gets the same constant PageUrl, so each group link points at
            // /Home/ReportBuilder and differs only in its para value. The SQL order is replaced by
            // the GroupSrno sort in WritePrimaryMenu.
            query = "Select Groupid,GroupLevel,ParentGroupId,GroupSrno,GroupName, GroupCode,Fa_IconClass,'/Home/ReportBuilder' as PageUrl from groups Order by GroupLevel,GroupCode";
            groups = sqlite.GetSQLiteDataTable(query, null, ref sqlError, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);

            WriteLiteral("    <!--NEW CODE FOR HORIZONTAL MENU ADDED HERE -->\r\n    <div class=\"col-xl-12 col-lg-12 col-md-12 col-sm-12\">\r\n        <div class=\"row\">\r\n");
            // A null table and an empty table both show the localized "not configured" text. Only
            // the empty-table case gives that div the divPrimaryMenu id.
            if (groups == null)
            {
                WriteLiteral("                <div class=\"col-xl-8 col-lg-8 col-md-8 col-sm-12 MenuMissing\">");
                Write(localizer.Get("Menu_Configure_NotFound"));
                WriteLiteral("</div>\r\n");
            }
            else if (groups.Rows.Count == 0)
            {
                WriteLiteral("                <div class=\"col-xl-8 col-lg-8 col-md-8 col-sm-12 MenuMissing\" id=\"divPrimaryMenu\">");
                Write(localizer.Get("Menu_Configure_NotFound"));
                WriteLiteral("</div>\r\n");
            }
            else
            {
                WritePrimaryMenu(groups, paraSuffix);
            }

            WriteLiteral("            <div class=\"col-xl-4 col-lg-4 col-md-4 col-sm-12\" id=\"divRightMenu\">\r\n                <nav class=\"navbar navbar-static-top\" style=\"z-index:0\">\r\n\r\n                    <!-- Sidebar toggle button-->\r\n                    <div class=\"navbar-custom-menu\" style=\"width:100%\">\r\n\r\n                        <ul class=\"nav navbar-nav\" style=\"float:right; display: flex !important;flex-direction: row !important\">\r\n                            <!-- Messages Dropdown Menu -->\r\n");
            // Any licence value other than "L" shows the red glowing "Unlicensed" badge, which
            // uses the buttonRed style and animation written at the end of this method.
            if (ClsDeclaration.strApplicationLicense != "L")
            {
                WriteLiteral("                                <li class=\"nav-item\" style=\"padding:8px\">\r\n                                    <a class=\"nav-link\" href=\"#\">\r\n                                        <span class=\"buttonRed\" style=\"padding:10px\"><span id=\"sp_License\">");
                Write(localizer.Get("Unlicensed"));
                WriteLiteral("</span></span>\r\n                                    </a>\r\n                                </li>\r\n");
            }
            if (ClsDeclaration.DisplayDateTime == "Y")
            {
                WriteLiteral("                                <li class=\"nav-item\" style=\"padding:6px\">\r\n                                    <a class=\"nav-link\" href=\"#\">\r\n                                        <i class=\"fas fa-clock\"></i>\r\n                                        <span class=\"card-subtitle\"><span id=\"sp_CurrentDateTime\">");
                // The server's local time at render time is written as a fixed string. It is
                // formatted day-month-year with a 24-hour clock.
                Write(DateTime.Now.ToString("dd-MM-yyyy HH:mm:ss"));
                WriteLiteral("</span></span>\r\n                                    </a>\r\n                                </li>\r\n");
            }
            WriteLiteral("                            <li class=\"nav-item\" style=\"padding:6px\">\r\n                                <a class=\"nav-link\" href=\"/home/index\">\r\n                                    <i class=\"fas fa-home\"></i>\r\n                                    <span class=\"card-subtitle\">");
            Write(localizer.Get("Home"));
            WriteLiteral("</span>\r\n                                </a>\r\n                            </li>\r\n                            <li class=\"nav-item\" style=\"padding:6px\">\r\n                                <a class=\"nav-link\" href=\"#\">\r\n                                    <i class=\"far fa-user\"></i>\r\n                                    <span class=\"card-subtitle\">");
            // Razor's Write HTML-encodes the value, so a user name with markup characters is shown
            // as text. WriteLiteral, used for the fixed markup, writes text without encoding.
            Write(userName);
            WriteLiteral("</span>\r\n                                </a>\r\n                            </li>\r\n\r\n\r\n                        </ul>\r\n                    </div>\r\n                </nav>\r\n            </div>\r\n\r\n        </div>\r\n    </div>\r\n    <!--NEW CODE FOR HORIZONTAL MENU ADDED HERE -->\r\n</header>\r\n\r\n<style>\r\n    .buttonRed {\r\n        background-color: #dc3545;\r\n        border: none;\r\n        color: #eeeeee;\r\n        cursor: pointer;\r\n        text-align: center;\r\n        text-decoration: none;\r\n        padding: 10px;\r\n    }\r\n\r\n    ");
            WriteLiteral("@keyframes Redglowing {\r\n        0% {\r\n            background-color: #ec1616;\r\n            box-shadow: 0 0 5px #ec1616;\r\n        }\r\n\r\n        50% {\r\n            background-color: #e71313;\r\n            box-shadow: 0 0 15px #e71313;\r\n        }\r\n\r\n        100% {\r\n            background-color: #ff0000;\r\n            box-shadow: 0 0 5px #ff0000;\r\n        }\r\n    }\r\n\r\n    .buttonRed {\r\n        animation: Redglowing 1300ms infinite;\r\n    }\r\n\r\n    .MenuMissing {\r\n        color: white;\r\n        text-align: center;\r\n        font-size: 20px;\r\n        padding: 10px;\r\n    }\r\n</style>\r\n\r\n");
        }

        private void WritePrimaryMenu(DataTable groups, string paraSuffix)
        {
            WriteLiteral("                    <div class=\"col-xl-8 col-lg-8 col-md-8 col-sm-12\" id=\"divPrimaryMenu\">\r\n\r\n                        <nav id=\"primary_nav_wrap\">\r\n                            <div>\r\n                                <ul>\r\n");

            // The DataTable filter compares Grouplevel with the string '0'. Each level-0 group
            // becomes one top-level menu item, ordered by GroupSrno.
            DataRow[] topGroups = groups.Select("Grouplevel='0'", "GroupSrno ASC");
            if (topGroups != null && topGroups.Length != 0)
            {
                foreach (DataRow group in topGroups)
                {
                    try
                    {
                        string para = "?para=" + BuildMenuPara(group, paraSuffix);
                        // Children are level-1 rows whose ParentGroupId equals this group's
                        // GroupId. Rows at level 2 or deeper are fetched by the query but never
                        // rendered.
                        DataRow[] subGroups = groups.Select("Grouplevel='1' and ParentGroupId='" + group["GroupId"]?.ToString() + "'", "GroupSrno ASC");
                        // A group without children becomes a direct link. A group with children is
                        // written as an anchor with no href that heads a dropdown of child links.
                        if (subGroups == null || subGroups.Length == 0)
                        {
                            WriteGroupLink(group, para);
                        }
                        else
                        {
                            WriteLiteral("                                                                <li>\r\n                                                                    <a>\r\n                                                                        <i class=\"");
                            Write(group["Fa_IconClass"]);
                            WriteLiteral("\"></i><span>");
                            Write(group["GroupName"]);
                            WriteLiteral("</span>\r\n                                                                        <span class=\"pull-right-container\">\r\n                                                                            <i class=\"fa fa-angle-down pull-right\" style=\"margin-top:10px\"></i>\r\n                                                                        </span>\r\n                                                                    </a>\r\n                                                                    <ul class=\"nav child_menu\">\r\n");
                            foreach (DataRow subGroup in subGroups)
                            {
                                string subPara = "?para=" + BuildMenuPara(subGroup, paraSuffix);
                                WriteLiteral("                                                                            <li class=\"sub_menu\">\r\n\r\n                                                                                <a href=\"");
                                Write(subGroup["PageUrl"]);
                                Write(subPara);
                                WriteLiteral("\">\r\n                                                                                    <i class=\"");
                                Write(subGroup["Fa_IconClass"]);
                                WriteLiteral(" nav-icon\"></i><span>");
                                Write(subGroup["GroupName"]);
                                WriteLiteral("</span>\r\n                                                                                </a>\r\n\r\n                                                                            </li>\r\n");
                            }
                            WriteLiteral("                                                                    </ul>\r\n                                                                </li>\r\n");
                        }
                    }
                    catch (Exception loopError)
                    {
                        // An exception while writing one group shows its message as a list item,
                        // and the loop moves on to the next group, so one bad row does not abort
                        // the whole menu.
                        WriteLiteral("                                                            <li><span>");
                        Write(loopError.Message + ">>Inside For loop");
                        WriteLiteral("</span></li>\r\n");
                    }
                }

                // The E-signature and Saved Reports links sit inside the topGroups check, so they
                // appear only when at least one level-0 group exists. Both links use zero for the
                // group and parent ids, and the localized caption as the group name.
                if (ClsDeclaration.EsignApplicable == "Y" && ClsDeclaration.EsignLevel > 0)
                {
                    string esignUrl = "/home/Esignature?para=" + clsCryptography.Encrypt("GP=0#PGP=0#PGNM=" + localizer.Get("Esignature") + paraSuffix);
                    WriteLiteral("                                                        <li>\r\n                                                            <a href=\"");
                    Write(esignUrl);
                    WriteLiteral("\">\r\n                                                                <i class=\"fas fa-signature\"></i><span>");
                    Write(localizer.Get("Esignature"));
                    WriteLiteral("</span>\r\n                                                            </a>\r\n                                                        </li>\r\n");
                }
                if (ClsDeclaration.AllowSave == "Y")
                {
                    string savedReportsUrl = "/home/Saved_Reports?para=" + clsCryptography.Encrypt("GP=0#PGP=0#PGNM=" + localizer.Get("Saved_Reports") + paraSuffix);
                    WriteLiteral("                                                    <li>\r\n                                                            <a href=\"");
                    Write(savedReportsUrl);
                    WriteLiteral("\">\r\n\r\n                                                            <i class=\"fas fa-file-download\"></i><span>");
                    Write(localizer.Get("Saved_Reports"));
                    WriteLiteral("</span>\r\n                                                        </a>\r\n                                                    </li>\r\n");
                }
            }

            WriteLiteral("\r\n\r\n                                </ul>\r\n                            </div>\r\n                        </nav>\r\n\r\n                    </div>\r\n");
        }

        private void WriteGroupLink(DataRow group, string para)
        {
            WriteLiteral("                                                                <li>\r\n                                                                    <a href=\"");
            Write(group["PageUrl"]);
            Write(para);
            WriteLiteral("\">\r\n                                                                        <i class=\"");
            Write(group["Fa_IconClass"]);
            WriteLiteral("\"></i><span>");
            Write(group["GroupName"]);
            WriteLiteral("</span>\r\n");
            WriteLiteral("                                                                    </a>\r\n                                                                </li>\r\n");
        }

        /// <summary>
        /// For GroupId 5, ParentGroupId 0, GroupName "Sales" and the suffix "#Username=Guest", the
        /// text "GP=5#PGP=0#PGNM=Sales#Username=Guest" is encrypted. GroupId and ParentGroupId are
        /// converted without a null check, but GroupName uses ?. before ToString.
        /// </summary>
        private static string BuildMenuPara(DataRow group, string paraSuffix)
        {
            return clsCryptography.Encrypt("GP=" + group["GroupId"].ToString() + "#PGP=" + group["ParentGroupId"].ToString() + "#PGNM=" + group["GroupName"]?.ToString() + paraSuffix);
        }

        /// <summary>
        /// The text is split on '&amp;' and empty pieces are dropped. Each remaining piece is split
        /// on '=' and paired as (key, value) from its first two parts, so anything after a second
        /// '=' is discarded. For example, "a=b=c" gives ("a","b").
        /// </summary>
        private static List<Tuple<string, string>> ParseLoginDetails(string loginDetails)
        {
            return loginDetails.Split('&')
                .Where(x => !string.IsNullOrEmpty(x))
                .Select(x => x.Split('='))
                .Select(x => Tuple.Create(x[0], x[1]))
                .ToList();
        }
    }
}
