using System.Text;
using IAS_Web_Api.App_Start;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Mvc.Filters;

namespace MelviRel.CustomClass
{
    /// <summary>
    /// Lets an API call through only when its Basic Authorization header holds the user and
    /// password of appsettings ApiAuthentication (ApiSecurity.VaidateUser); otherwise 401.
    /// </summary>
    public class CustomAuthorizationFilterAttribute : Attribute, IAuthorizationFilter
    {
        public void OnAuthorization(AuthorizationFilterContext context)
        {
            string header = context.HttpContext.Request.Headers.Authorization.ToString();
            if (header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
            {
                try
                {
                    string[] credentials = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim())).Split(':', 2);
                    if (credentials.Length == 2 && ApiSecurity.VaidateUser(credentials[0], credentials[1])) return;
                }
                catch (FormatException) { }
            }
            context.Result = new UnauthorizedResult();
        }
    }
}
