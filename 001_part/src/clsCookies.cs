/*
 * Stores and reads cookies through IHttpContextAccessor, either a whole DataTable as one encrypted
 * JSON cookie or single values with optional encryption. Setters write to the Response and getters
 * read the Request, so a value set now is only readable on a later request that sends it back.
 * Contains_Key is the shared guard against a null context or key, Cookies_Remove runs before a
 * value is replaced, and clsCryptography does the encoding. Failures come back through an out
 * Exception instead of being thrown.
 */
using System;
using System.Text.Json.Nodes;
using Microsoft.AspNetCore.Http;
using Newtonsoft.Json;
using static System.Net.Mime.MediaTypeNames;
using System.Data;

public static class clsCookies
{
    #region SET COOKIES FOR DATATABLE
    /// <summary>
    /// ExpireType "D" counts ExpireTime in days and any other value in minutes, so 30 with "M"
    /// expires in 30 minutes. The group cookie is removed first; if Cookie_DT is null nothing is
    /// appended, so the call only deletes.
    /// </summary>
    public static void Set_Cookies_DataTable(IHttpContextAccessor _httpContextAccessor, string CookieGroup, DataTable Cookie_DT, int ExpireTime, out Exception exception, string ExpireType = "D", SameSiteMode sameSiteMode = SameSiteMode.Strict)
    {
        try
        {
            // A failure here skips the write and leaves the exception set.
            Cookies_Remove(_httpContextAccessor, CookieGroup, out exception);
            if (exception == null)
            {
                CookieOptions cookies = new CookieOptions();
                cookies.SameSite = sameSiteMode;
                if (ExpireType == "D")
                    cookies.Expires = DateTime.Now.AddDays(ExpireTime);
                else
                    cookies.Expires = DateTime.Now.AddMinutes(ExpireTime);
                if (Cookie_DT != null)
                {
                    // Newtonsoft writes the table as an array of row objects, such as [{"Id":1}],
                    // which Get_Cookies_Individual later indexes by row. If encryption fails, the
                    // cookie value is an empty string.
                    string Cookie = clsCryptography.Encrypt((JsonConvert.SerializeObject(Cookie_DT)));
                    _httpContextAccessor.HttpContext.Response.Cookies.Append(CookieGroup, Cookie, cookies);
                }
                exception = null;
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }

    /// <summary>
    /// Reverses Set_Cookies_DataTable by decrypting the request cookie and rebuilding a DataTable,
    /// whose column types come from Newtonsoft's reading of the JSON values. A missing cookie
    /// returns null with a "CookieNotFound" exception.
    /// </summary>
    public static DataTable? Get_Cookies_DataTable(IHttpContextAccessor _httpContextAccessor, string key, out Exception exception)
    {
        try
        {
            // False with no exception means the cookie is absent; false with an exception means a
            // null context or key.
            if (!Contains_Key(_httpContextAccessor, key, out exception))
            {
                if (exception == null)
                    exception = new Exception("CookieNotFound");
                return null;
            }
            if (exception != null)
            {
                return null;
            }
            string? retrievedValue = _httpContextAccessor.HttpContext.Request?.Cookies[key];
            if (retrievedValue != null)
            {
                retrievedValue = clsCryptography.Decrypt(retrievedValue);
                return (DataTable?)JsonConvert.DeserializeObject(retrievedValue, typeof(DataTable));
            }
            else
                return null;
        }
        catch (Exception ex)
        {
            exception = ex;
            return null;
        }
    }
    #endregion

    #region Individual COOKIES SET
    /// <summary>
    /// Unlike the DataTable setter, this removes the old cookie only when the request carries it.
    /// It stops on any guard or removal error before writing.
    /// </summary>
    public static void Set_Cookies_Individual(IHttpContextAccessor _httpContextAccessor, string CookieKey, string CookieValue, int ExpireTime, out Exception exception, Boolean EncryptValue = false, string ExpireType = "D", SameSiteMode sameSiteMode = SameSiteMode.Strict)
    {
        exception = null;
        try
        {
            Boolean Is_Key_Found = Contains_Key(_httpContextAccessor, CookieKey, out exception);
            if (exception != null)
                return;
            if (Is_Key_Found)
            {
                Cookies_Remove(_httpContextAccessor, CookieKey, out exception);
                if (exception != null)
                    return;
            }
            CookieOptions cookies = new CookieOptions();
            cookies.SameSite = sameSiteMode;
            if (ExpireType == "D")
                cookies.Expires = DateTime.Now.AddDays(ExpireTime);
            else
                cookies.Expires = DateTime.Now.AddMinutes(ExpireTime);
            if (EncryptValue)
                _httpContextAccessor.HttpContext.Response.Cookies.Append(CookieKey, clsCryptography.Encrypt(CookieValue), cookies);
            else
                _httpContextAccessor.HttpContext.Response.Cookies.Append(CookieKey, CookieValue, cookies);
        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }
    #endregion

    #region Get COOKIES Individual

    /// <summary>
    /// Returns string.Empty with an exception when the cookie is missing or reading fails, and
    /// otherwise the raw or decrypted value. DecryptValue must match the EncryptValue used when
    /// setting, since Decrypt returns string.Empty whenever it throws.
    /// </summary>
    public static string? Get_Cookies_Individual_1(IHttpContextAccessor _httpContextAccessor, string key, out Exception exception, Boolean DecryptValue = false)
    {
        exception = null;
        try
        {
            if (!Contains_Key(_httpContextAccessor, key, out exception))
            {
                if (exception == null)
                    exception = new Exception("CookieNotFound");
                return string.Empty;
            }
            if (exception != null)
            {
                return string.Empty;
            }
            string? retrievedValue = _httpContextAccessor.HttpContext.Request?.Cookies[key];
            if (retrievedValue != null)
            {
                if (DecryptValue)
                    retrievedValue = clsCryptography.Decrypt(retrievedValue);
                return retrievedValue;
            }
            else
                return null;
        }
        catch (Exception ex)
        {
            exception = ex;
            return string.Empty;
        }
    }

    #endregion

    #region Get COOKIES With DataTable ( CookieGroup )

    /// <summary>
    /// Reads a value from a group cookie written by Set_Cookies_DataTable: it parses the JSON,
    /// takes the first row and returns the named property as text. For [{"UserId":5}] and key
    /// "UserId" the result is "5", and later rows are ignored. Group cookies are always encrypted,
    /// so DecryptValue must be true.
    /// </summary>
    public static string? Get_Cookies_Individual(IHttpContextAccessor _httpContextAccessor, string Group, string key, out Exception exception, Boolean DecryptValue = false)
    {
        exception = null;
        try
        {
            if (!Contains_Key(_httpContextAccessor, Group, out exception))
            {
                if (exception == null)
                    exception = new Exception("CookieNotFound");
                return string.Empty;
            }
            if (exception != null)
            {
                return string.Empty;
            }
            string? retrievedValue = _httpContextAccessor.HttpContext.Request?.Cookies[Group];
            if (retrievedValue != null)
            {
                if (DecryptValue)
                    retrievedValue = clsCryptography.Decrypt(retrievedValue);
                JsonNode jobj = JsonNode.Parse(retrievedValue);
                // A missing key or a non-array document throws on this line or the next two and
                // ends in the catch, which returns string.Empty with the exception set.
                JsonNode? value = jobj[0][key];
                value = value == null ? null : value.ToString();
                return value.ToString();
            }
            else
                return null;
        }
        catch (Exception ex)
        {
            exception = ex;
            return string.Empty;
        }
    }

    #endregion

    #region COOKIES Remove

    /// <summary>
    /// Deletes only when the request carries the cookie. The response then sends an expired cookie,
    /// while the request collection keeps the old value for the rest of this request.
    /// </summary>
    public static void Cookies_Remove(IHttpContextAccessor _httpContextAccessor, string CookieName, out Exception exception)
    {
        try
        {
            if (_httpContextAccessor.HttpContext.Request.Cookies[CookieName] != null)
                _httpContextAccessor.HttpContext.Response.Cookies.Delete(CookieName);
            exception = null;
        }
        catch (Exception ex)
        {
            exception = new Exception("Cookies_Remove:-" + ex.Message.ToString());
        }
    }

    #endregion

    #region COOKIES Key Exists or Not

    /// <summary>
    /// Looks only at request cookies. Every path sets exception: null when the check ran, and a
    /// message when the context or key is null.
    /// </summary>
    public static Boolean Contains_Key(IHttpContextAccessor _httpContextAccessor, string key, out Exception exception)
    {
        if (_httpContextAccessor.HttpContext == null)
        {
            exception = new Exception("Contains_Key:- HttpContext IS NULL");
            return false;
        }
        if (key == null)
        {
            exception = new Exception("Contains_Key:- key IS NULL");
            return false;
        }
        if (_httpContextAccessor.HttpContext.Request.Cookies.ContainsKey(key))
        {
            exception = null;
            return true;
        }
        else
        {
            exception = null;
            return false;
        }
    }

    #endregion
}
