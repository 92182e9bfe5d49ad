/*
 * Round-trips a DataTable through clsCookies as two requests would. Set_Cookies_DataTable writes a
 * Set-Cookie header on one DefaultHttpContext, and that header's name=value part is copied into
 * the Cookie header of a fresh context for the read. The checks show that the cookie is
 * SameSite=Strict and its value does not hold the plain user name. They also show that both the
 * whole table and one column of its first row read back, and that a request without the cookie
 * yields null with the message CookieNotFound.
 */
using System.Data;
using Microsoft.AspNetCore.Http;

namespace WebApplication.Tests;

/// <summary>001 clsCookies, compiled into the web application: a DataTable kept in an encrypted cookie between requests.</summary>
public class CookiesTests
{
    [Fact]
    public void DataTableWrittenByOneRequest_IsReadBackByTheNext()
    {
        var table = new DataTable("LoginDetails");
        table.Columns.Add("UserName");
        table.Columns.Add("UserGroup");
        table.Rows.Add("qa1", "QA");
        var accessor = new HttpContextAccessor { HttpContext = new DefaultHttpContext() };

        clsCookies.Set_Cookies_DataTable(accessor, "LoginDetails", table, 1, out Exception exception);
        Assert.Null(exception);
        string setCookie = accessor.HttpContext.Response.Headers.SetCookie.ToString();
        Assert.Contains("samesite=strict", setCookie);
        Assert.DoesNotContain("qa1", setCookie);

        // The browser sends the cookie back with the next request.
        accessor.HttpContext = new DefaultHttpContext();
        // Only the text before the first ";" is the name=value pair; the attributes after it are
        // not sent back by a browser.
        accessor.HttpContext.Request.Headers.Cookie = setCookie.Split(';')[0];
        DataTable back = clsCookies.Get_Cookies_DataTable(accessor, "LoginDetails", out exception);
        Assert.Null(exception);
        Assert.Equal("qa1", back.Rows[0]["UserName"]);
        Assert.Equal("QA", clsCookies.Get_Cookies_Individual(accessor, "LoginDetails", "UserGroup", out exception, true));

        accessor.HttpContext = new DefaultHttpContext();
        Assert.Null(clsCookies.Get_Cookies_DataTable(accessor, "LoginDetails", out exception));
        Assert.Equal("CookieNotFound", exception.Message);
    }
}
