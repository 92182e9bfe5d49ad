/*
 * Calls ReportBuiderApi routes through WebAppFixture's HTTP clients and checks the JSON reply:
 * Message is empty on success, and Data holds a JSON string of rows. Covered here are refusal
 * without valid Basic credentials, SQL routes that fill placeholders from posted fields, menu
 * groups, shift-time computation, the domain list, audit writes gated by the AuditLog setting, and
 * the message for a report without tags. Tests in the "web" xUnit collection do not run in
 * parallel with one another, which the AuditLog switching depends on.
 */
using System.Net;
using System.Net.Http.Headers;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WebApplication.Tests;

/// <summary>ReportBuiderApiController routes, called as the pages' scripts call them.</summary>
[Collection("web")]
public class ApiTests
{
    private readonly WebAppFixture app;
    public ApiTests(WebAppFixture fixture) { app = fixture; }

    /// <summary>
    /// Data arrives as a JSON string inside the JSON reply, so it is parsed a second time into one
    /// column-to-value dictionary per row; an empty Data string gives null.
    /// </summary>
    private static List<Dictionary<string, object>> Rows(JObject result) =>
        JsonConvert.DeserializeObject<List<Dictionary<string, object>>>((string)result["Data"]);

    // The page posts the control's whole row; the API runs the SqlQuery stored for its ConfigSettingId, not the posted one.
    private static object Control(long configSettingId) => new { name = "ControlData", value = JsonConvert.SerializeObject(new { ConfigSettingId = configSettingId, SqlQuery = "SELECT 'posted' AS UnitName", SourceId = "", ControlDropdownValue = "" }) };

    [Fact]
    public void CallsWithoutTheApiCredentials_AreRefused()
    {
        using var anonymous = new HttpClient { BaseAddress = new Uri(app.BaseUrl) };
        Assert.Equal(HttpStatusCode.Unauthorized, anonymous.GetAsync("/ReportBuiderApi/PopulateGroup").Result.StatusCode);
        using var wrong = app.NewApiClient(WebAppFixture.ApiUser, "wrong");
        Assert.Equal(HttpStatusCode.Unauthorized, wrong.GetAsync("/ReportBuiderApi/PopulateGroup").Result.StatusCode);
        // A Basic header whose credentials are not valid base64 is also answered with 401, not a
        // server error.
        anonymous.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", "not base64!");
        Assert.Equal(HttpStatusCode.Unauthorized, anonymous.GetAsync("/ReportBuiderApi/UserActivity").Result.StatusCode);
    }

    [Fact]
    public void SqlRoutes_FillPlaceholdersFromTheForm_AndReportQueryErrors()
    {
        using var api = app.NewApiClient();
        // The apostrophe checks that a quoted form value passes through the placeholder fill
        // intact; the Col1 check below sees it unchanged.
        var form = new[] { Control(101), new { name = "UnitName", value = "Mixer's Bay" } };

        var table = WebAppFixture.Api(api, "GetDataTable", form);
        Assert.Equal("", (string)table["Message"]);
        // UnitCode comes from the stored query of setting 101, since the posted SqlQuery only
        // selects UnitName.
        Assert.Equal("MB", Rows(table).Single()["UnitCode"]);

        // GetTextData renames the columns Col0..n.
        var text = WebAppFixture.Api(api, "GetTextData", form);
        Assert.Equal(new[] { "Col0", "Col1" }, Rows(text).Single().Keys);
        Assert.Equal("Mixer's Bay", Rows(text).Single()["Col1"]);

        // The stored query of setting 102 names a missing table. The route returns the database
        // error in Message and an empty Data string instead of throwing.
        var error = WebAppFixture.Api(api, "PopulateDropdown", new[] { Control(102) });
        Assert.Contains("no such table: NoSuchTable", (string)error["Message"]);
        Assert.Equal("", (string)error["Data"]);
    }

    [Fact]
    public void PopulateGroup_GivesTheMenuGroupsOfTheConfigDatabase()
    {
        using var api = app.NewApiClient();
        var rows = Rows(WebAppFixture.Api(api, "PopulateGroup")).Where(r => (long)r["GroupId"] <= 3).ToList(); // other tests add groups
        Assert.Equal(new[] { "Production", "Utilities", "Batch Reports" }, rows.Select(r => r["GroupName"].ToString()));
        Assert.All(rows, r => Assert.Equal("/Home/ReportBuilder", r["PageUrl"]));
        // Batch Reports is a child of group 1, and all three groups open the same ReportBuilder
        // page.
        Assert.Equal(1L, rows[2]["ParentGroupId"]);
    }

    [Fact]
    public void PopulateShiftTime_EndsANightShiftOnTheNextDay_AndRefusesAMissingShift()
    {
        using var api = app.NewApiClient();
        // ShiftTime is start^end, with ^ sent as %5E. Because 22:00 is later than 06:30, the end
        // falls on the next day, here across a year boundary.
        var result = WebAppFixture.Api(api, "PopulateShiftTime?ShiftTime=22:00%5E06:30&ShifDate=31-12-2026&DTFormat=dd-MM-yyyy&ShiftFormat=yyyy-MM-dd%20HH:mm");
        var data = JsonConvert.DeserializeObject<Dictionary<string, string>>((string)result["Data"]);
        Assert.Equal("2026-12-31 22:00", data["ShiftStartDate"]);
        Assert.Equal("2027-01-01 06:30", data["ShiftEndDate"]);

        // An empty ShiftTime returns this message, spelled as the API spells it.
        result = WebAppFixture.Api(api, "PopulateShiftTime?ShiftTime=&ShifDate=31-12-2026&DTFormat=dd-MM-yyyy&ShiftFormat=HH:mm");
        Assert.Equal("Shif time Is Null", (string)result["Message"]);
    }

    [Fact]
    public void PopulateEsignDomain_ListsDirectoryDomainTrustsAndThisHostLast()
    {
        using var api = app.NewApiClient();
        var rows = Rows(WebAppFixture.Api(api, "PopulateEsignDomain"));
        // A placeholder entry with an empty VALUEID comes first, then the directory's domains,
        // then this machine's host name.
        Assert.Equal(new[] { "Select Domain", "PLANT", "LAB", Dns.GetHostName() }, rows.Select(r => r["NAME"].ToString()));
        Assert.Equal("", rows[0]["VALUEID"]);
    }

    [Fact]
    public void MenuClick_IsWrittenToTheAuditTrail_OnlyWhileAuditLogIsY()
    {
        using var api = app.NewApiClient();
        string page = "Batch Reports " + Guid.NewGuid().ToString("N");
        var click = new[] { new { name = "hdnPageName", value = page }, new { name = "ApplicationUserName", value = "qa1" } };
        // AuditLog goes back to N in finally, so a failed assertion cannot leave auditing on for
        // other tests in the collection.
        try
        {
            app.SetAuditLog("Y");
            Assert.Equal("", (string)WebAppFixture.Api(api, "ManageAuditTrail", click)["Message"]);
        }
        finally { app.SetAuditLog("N"); }
        // The GUID in the page name picks this click's row out of rows left by other tests.
        // NewValue lists the posted fields as name=value, joined by ", ".
        var row = WebAppFixture.AuditRows("Menu Click").Single(r => r["NewValue"].ToString().Contains(page));
        Assert.Equal("qa1", row["UserName"]);
        Assert.Equal("hdnPageName=" + page + ", ApplicationUserName=qa1", row["NewValue"]);

        // AuditLog "N": the same click answers the same and writes nothing.
        Assert.Equal("", (string)WebAppFixture.Api(api, "ManageAuditTrail", click)["Message"]);
        // There is still exactly one row for this page: the call made with AuditLog N wrote none.
        Assert.Single(WebAppFixture.AuditRows("Menu Click"), r => r["NewValue"].ToString().Contains(page));
        // UserActivity answers 200 with valid credentials, in contrast to the refused call in the
        // first test.
        Assert.Equal(HttpStatusCode.OK, api.GetAsync("/ReportBuiderApi/UserActivity").Result.StatusCode);
    }

    [Fact]
    public void PopulateTagsEvents_ForAReportWithoutTags_SaysTheyAreNotConfigured()
    {
        using var api = app.NewApiClient();
        // Report 1 of unit 1 has no tags configured, so the route answers with this message
        // prefix.
        var result = WebAppFixture.Api(api, "PopulateTagsEvents", new[] { new { name = "ReportName", value = "1" }, new { name = "UnitId", value = "1" } });
        Assert.StartsWith("TAG's HAS BEEN NOT CONFIGURED YET!", (string)result["Message"]);
    }
}
