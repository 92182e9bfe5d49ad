/*
 * Checks a username and password against the ApiAuthentication section of appsettings.json in the
 * current working directory. It rereads the file on every call and returns false when that section
 * is absent.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Data.SQLite;
using System.IO;

namespace IAS_Web_Api.App_Start
{
    public class ApiSecurity
    {
        public static bool VaidateUser(string username, string password)
        {
            string filePath = Path.Combine(Directory.GetCurrentDirectory(), "appsettings.json");
            var json = File.ReadAllText(filePath);
            dynamic jsonObj = JsonConvert.DeserializeObject<JObject>(json);
            
            if (jsonObj.ContainsKey("ApiAuthentication") == true)
            {
                // The first property's value in the section is taken as the username, and the last
                // property's value, below, as the password. Property names are not checked, so
                // their order in the file decides which is which.
                var authUserName = ((JValue)((JContainer)((JContainer)jsonObj["ApiAuthentication"]).First).First).Value.ToString();
                var authPassword = ((JValue)((JProperty)((JContainer)jsonObj["ApiAuthentication"]).Last).Value).Value.ToString();

                // Both values are matched with exact, case-sensitive string equality.
                if (authUserName == username && authPassword == password)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            { 
                return false;
            } 
        }
    }
}   
