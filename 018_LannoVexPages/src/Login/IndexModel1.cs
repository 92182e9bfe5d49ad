/*
 * Handles the login form post: it reads the login name, password and hidden domain fields from the
 * request and passes them to DalroVex.ValidLoginCredentials, which reports its result through ref
 * arguments. On success it stores "Username=<name>" in the session under "LoginDetails", which the
 * top layout menu later reads to show the user and build menu links, and it redirects to the home
 * page with an encoded copy of that text. On failure the error text goes into
 * TempData["LoginError"] and the browser is sent back to Login.
 */
using static DalroVex;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Mvc.RazorPages;
using Localisation.Services;

namespace LannoVex.Pages.Login
{
    public class IndexModel1 : PageModel
    {
        private string ReturnMessage = "";

        private Exception ex;
        private readonly CommonLocalizationService localizer;
        private Functions Functions = new Functions();
        private readonly IHttpContextAccessor _httpContextAccessor;
        public string strVersionName;
        private string strLoginType;
        public List<Select_List> DomainList;

        public IndexModel1(CommonLocalizationService _identityLocalizer, IHttpContextAccessor httpContextAccessor)
        {
            localizer = _identityLocalizer;
            _httpContextAccessor = httpContextAccessor;
        }
        public void OnGet()
        {
        }

        public ActionResult OnPost()
        {
            int intCustomerCount = 0;
            string strDomainName = string.Empty;
            int intDomainItemsCount = 0;
            int intDomainSelIndex = 0;
            string strDomainListDomainName = Request.Form["ddlDomain"].ToString();
            string LoginName = Request.Form["LoginName"].ToString();
            string Password = Request.Form["Loginpassword"].ToString();
            string strUserDet = string.Empty;
            try
            {
                intCustomerCount = 0;
                bool blnLogin = false;
                bool blnIsActiveProductsPresent = false;

                // A blank hidden field leaves the matching count or index at zero. Non-numeric
                // text makes Convert.ToInt32 throw, and the catch below turns that into a prefixed
                // LoginError message.
                strDomainName = Request.Form["hdnDomainName"].ToString();
                if (Request.Form["hdnDomainItemsCount"].ToString() != "")
                    intDomainItemsCount = Convert.ToInt32(Request.Form["hdnDomainItemsCount"].ToString());
                if (Request.Form["hdnDomainSelIndex"].ToString() != "")
                    intDomainSelIndex = Convert.ToInt32(Request.Form["hdnDomainSelIndex"].ToString());

                // Only blnLogin and ex are read after this call. The customer count,
                // active-products flag and user details it fills are not used in this method.
                DalroVex.ValidLoginCredentials(intDomainSelIndex, intDomainItemsCount, strDomainName, LoginName, Password, null, null, "USER", ref intCustomerCount, ref ex, ref blnLogin, ref blnIsActiveProductsPresent, ref strUserDet);
                if (blnLogin == true)
                {
                    string encodedstring = Functions.Encode("Username=" + LoginName);
                    // The session keeps the plain "Username=<name>" text, while the redirect query
                    // string carries the Functions.Encode form of the same text.
                    HttpContext.Session.SetString("LoginDetails", "Username=" + LoginName);
                    return Redirect("/Home/Index?" + encodedstring);
                }
                else
                {
                    // If the login failed but no exception was reported, no message is set and
                    // control falls through to the plain redirect at the end.
                    if (ex != null)
                    {
                        TempData["LoginError"] = ex.Message;
                        return Redirect("Login");
                    }
                }

            }
            catch (Exception exe)
            {
                TempData["LoginError"] = "LoginValidation - " + exe.Message.ToString();
                return Redirect("Login");
            }

            return Redirect("Login");
        }
    }
}
