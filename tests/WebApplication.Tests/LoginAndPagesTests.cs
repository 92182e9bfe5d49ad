/*
 * Drives the site as a browser would, through WebAppFixture.NewBrowser and Login, and checks the
 * HTML that comes back. Login redirects a directory user to the home page, or back to the login
 * page with the directory's error text, and the home menu lists the config groups. The
 * report-builder link from the menu renders the group's filter controls, and one dropdown's
 * data-control row, posted to PopulateDropdown, returns the sub-units of the chosen unit. The
 * e-signature link renders the comment categories of level one. Links are found with regular
 * expressions over the menu markup and HTML-decoded before use.
 */
using System.Net;
using System.Text.RegularExpressions;
using Newtonsoft.Json;

namespace WebApplication.Tests;

[Collection("web")]
public class LoginAndPagesTests
{
    private readonly WebAppFixture app;
    public LoginAndPagesTests(WebAppFixture fixture) { app = fixture; }

    [Fact]
    public void Login_DirectoryUser_OpensHomeWithUserAndConfigGroupsInMenu()
    {
        using var browser = app.NewBrowser();
        var response = WebAppFixture.Login(browser, "qa1", "qa-pw");

        Assert.Equal(HttpStatusCode.Redirect, response.StatusCode);
        // The redirect carries the user name in the query string.
        Assert.Equal("/Home/Index?Username=qa1", response.Headers.Location.OriginalString);
        string home = browser.GetStringAsync(response.Headers.Location).Result;
        Assert.Contains("<span class=\"card-subtitle\">qa1</span>", home);
        Assert.Contains("<span>Production</span>", home);
        Assert.Contains("<span>Batch Reports</span>", home);
        Assert.Contains("<span>Utilities</span>", home);
        // The licence span reads Unlicensed in this setup.
        Assert.Contains("id=\"sp_License\">Unlicensed<", home);
    }

    [Fact]
    public void Login_WrongPasswordOrUnknownUser_ShowsTheDirectoryError()
    {
        using var browser = app.NewBrowser();
        var response = WebAppFixture.Login(browser, "qa1", "wrong");
        Assert.Equal(HttpStatusCode.Redirect, response.StatusCode);
        // The Location is made root-relative before fetching, so it resolves against the client's
        // base address.
        string page = browser.GetStringAsync("/" + response.Headers.Location.OriginalString.TrimStart('/')).Result;
        Assert.Contains("<div class=\"error\" id=\"LoginError\">LoginValidation - INVALID USER PASSWORD</div>", page);

        // The second error is read from /Login directly instead of from the redirect target.
        response = WebAppFixture.Login(browser, "nobody", "x");
        page = browser.GetStringAsync("/Login").Result;
        Assert.Contains("LoginValidation - INVALID USER NAME", page);
    }

    [Fact]
    public void ReportBuilderPage_FromMenu_BuildsFilterFromConfigurationSetting_AndItsDropdownIsFilledByTheApi()
    {
        using var browser = app.NewBrowser();
        WebAppFixture.Login(browser, "qa1", "qa-pw");
        string home = browser.GetStringAsync("/Home/Index").Result;
        // The para value is HTML-encoded in the markup, for example &amp;, so it is decoded before
        // the request; the pattern picks the link whose icon is fa-file.
        string link = WebUtility.HtmlDecode(Regex.Match(home, "href=\"(/Home/ReportBuilder\\?para=[^\"]+)\">\\s*<i class=\"fa fa-file nav-icon\"").Groups[1].Value);

        string page = browser.GetStringAsync(link).Result;
        Assert.Contains("<h2 id=\"PageName\">Batch Reports</h2>", page);
        // Batch Reports is group 2, the group the page's hidden field carries.
        Assert.Contains("<input type=\"hidden\" name=\"hdn_GroupId\" value=\"2\" />", page);
        // The UnitId dropdown names its API route in data-webmethod and carries its control row in
        // data-control.
        Assert.Matches("<select id=\"UnitId\" name=\"UnitId\" data-control=\"[^\"]+\" data-webmethod=\"PopulateDropdown\" data-onload=\"Y\">", page);
        Assert.Matches("<select id=\"Sub_GroupUnitId\" name=\"Sub_GroupUnitId\"", page);
        Assert.Contains("<input type=\"datetime-local\" id=\"FromDate\" name=\"FromDate\"", page);
        Assert.Contains("<label for=\"AddonText1\">Operator note</label>", page);
        Assert.DoesNotContain("id=\"ReportName\"", page); // another group's control

        // The page's script posts the control's row as ControlData with the form's fields.
        string controlData = WebUtility.HtmlDecode(Regex.Match(page, "<select id=\"Sub_GroupUnitId\" name=\"Sub_GroupUnitId\" data-control=\"([^\"]+)\"").Groups[1].Value);
        using var api = app.NewApiClient();
        // UnitId 1 is the parent unit, and the control's stored query returns its sub-units
        // Reactor R1 and Reactor R2.
        var result = WebAppFixture.Api(api, "PopulateDropdown", new[] { new { name = "ControlData", value = controlData }, new { name = "UnitId", value = "1" } });
        Assert.Equal("", (string)result["Message"]);
        var rows = JsonConvert.DeserializeObject<List<Dictionary<string, object>>>((string)result["Data"]);
        Assert.Equal(new[] { "Reactor R1", "Reactor R2" }, rows.Select(r => r["UnitName"].ToString()));
    }

    [Fact]
    public void EsignaturePage_ListsCommentsOfLevelOne_AndMenuShowsIt()
    {
        using var browser = app.NewBrowser();
        WebAppFixture.Login(browser, "qa1", "qa-pw");
        string home = browser.GetStringAsync("/Home/Index").Result;
        // The Esignature link uses a lower-case /home path, so this pattern differs from the
        // report-builder one.
        string link = WebUtility.HtmlDecode(Regex.Match(home, "href=\"(/home/Esignature\\?para=[^\"]+)\"").Groups[1].Value);
        string page = browser.GetStringAsync(link).Result;
        Assert.Contains("<h2>E-Signature</h2>", page);
        Assert.Contains(">Reviewed</option>", page);
        Assert.Contains(">Approved</option>", page);
        // Rejected is absent, so the page lists only the level-one comment categories.
        Assert.DoesNotContain(">Rejected</option>", page);
        // The page carries the signed-in user in a data-user attribute.
        Assert.Contains("data-user=\"qa1\"", page);
    }
}
