/*
 * Runs the e-signature flow through the EsignApproval and LoadEsignData routes. A report form plus
 * an Esigndata entry is posted; the route checks the signer's password and group and writes a row
 * to E_Signature_Log, and the list route returns pending rows with the report's codes and headers.
 * ReportForm builds the form as name/value pairs, Signer adds the signer's JSON, and LogRow reads
 * a log row directly from the e-signature database. The constructor reads
 * WebAppFixture.LogDatabase.Value before any test posts. Each test uses its own report id, group
 * or period so that rows written by the others don't match its checks.
 */
using System.Text.RegularExpressions;
using Microsoft.Data.SqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WebApplication.Tests;

/// <summary>
/// E-signature through the API against the SQL Server stand-in (stubs/SqlServerStandIn on 127.0.0.1:1433):
/// the e-signature log database is made with the script TalveTor's Report_Module_Setup runs.
/// </summary>
[Collection("web")]
public class EsignatureTests
{
    private readonly WebAppFixture app;
    public EsignatureTests(WebAppFixture fixture) { app = fixture; _ = WebAppFixture.LogDatabase.Value; }

    private static string Conn(string database) => WebAppFixture.SqlConn(database);

    /// <summary>The report form as the report-builder page posts it, with the signer's Esigndata.</summary>
    private static List<Dictionary<string, string>> ReportForm()
    {
        // Form_Data describes each filter control. DisplayEsignHeader Y marks the fields that
        // become columns of the pending list, as the header check below shows for Unit and
        // Operator note; the date controls carry the dd-MM-yyyy HH:mm pattern their values are
        // written in.
        var formData = new[]
        {
            new { SettingCode = "UnitId", ControlText = "Unit", ControlDropDownValue = "", DisplayEsignHeader = "Y" },
            new { SettingCode = "FromDate", ControlText = "From", ControlDropDownValue = "dd-MM-yyyy HH:mm", DisplayEsignHeader = "N" },
            new { SettingCode = "ToDate", ControlText = "To", ControlDropDownValue = "dd-MM-yyyy HH:mm", DisplayEsignHeader = "N" },
            new { SettingCode = "AddonText1", ControlText = "Operator note", ControlDropDownValue = "", DisplayEsignHeader = "Y" }
        };
        // The *_Print entries are display texts that end up in the log row, such as Batch Summary
        // as ReportName. EsignGroup picks the group whose pending list shows the row.
        var fields = new Dictionary<string, string>
        {
            ["ReportName"] = "1", ["ReportName_Print"] = "Batch Summary", ["UnitId"] = "1", ["UnitId_Print"] = "Reactor Hall",
            ["Sub_GroupUnitId"] = "3", ["Sub_GroupUnitId_Print"] = "Reactor R1", ["ProductId"] = "1", ["ProductName"] = "Aspirin",
            ["FromDate"] = "15-12-2026 06:00", ["ToDate"] = "15-12-2026 14:00", ["AddonText1_Print"] = "line clear", ["EsignGroup"] = "2",
            ["Form_Data"] = JsonConvert.SerializeObject(formData)
        };
        // Builds the {name, value} list that a serialized HTML form gives, as mutable dictionaries
        // so tests can change single values.
        return fields.Select(f => new Dictionary<string, string> { ["name"] = f.Key, ["value"] = f.Value }).ToList();
    }

    /// <summary>
    /// An empty logId signs a new report at level 1, while an existing ESignatureLogId signs that
    /// row at its next level. The password travels inside this JSON value.
    /// </summary>
    private static Dictionary<string, string> Signer(string logId, string user, string password, string group) => new Dictionary<string, string>
    {
        ["name"] = "Esigndata",
        ["value"] = JsonConvert.SerializeObject(new[] { new {
            EsignLogId = logId, ApplicationUserName = user, ApplicationUserGroup = group, DomainSelIndex = "1", DomainItemsCount = "4",
            DomainName = "PLANT", LoginName = user, LogInName = user, Loginpassword = password, CommentText = "checked by " + user,
            CommentSelectedValue = "1", CommentSelectedText = "Reviewed" } })
    };

    private static System.Data.DataRowView LogRow(string id)
    {
        using var db = new SqlConnection(Conn(WebAppFixture.EsignDatabase));
        var table = new System.Data.DataTable();
        // Reads the row straight from the database, bypassing the API, so the checks see what was
        // stored; Fill opens and closes the connection itself.
        new SqlDataAdapter("SELECT * FROM E_Signature_Log WHERE ESignatureLogId=" + id, db).Fill(table);
        // Indexing an empty view throws IndexOutOfRangeException, so a missing row fails the test
        // here.
        return table.DefaultView[0];
    }

    [Fact]
    public void SignLevelOne_ListsItPending_ThenLevelTwoGroupApproves()
    {
        using var api = app.NewApiClient();

        // Level 1: a QA user signs the report; the log row is stored with the report's values.
        var form = ReportForm();
        form.Add(Signer("", "qa1", "qa-pw", "QA"));
        var signed = WebAppFixture.Api(api, "EsignApproval", form);
        // Status 0 means success and 1 means refusal, with the reason in Message.
        Assert.Equal(0, (int)signed["Status"]);
        Assert.Contains("E-SIGNATURE DONE SUCESSFULLY!", (string)signed["Message"]);

        // The e-signature page's list: pending rows of the group, headers from the form's DisplayEsignHeader fields.
        var pending = WebAppFixture.Api(api, "LoadEsignData?GroupId=2&Pending=true&Level=0");
        Assert.Equal("", (string)pending["Message"]);
        var row = JArray.Parse((string)pending["Data"]).Single();
        Assert.Equal("Batch Summary", (string)row["ReportName"]);
        // The unit, sub-unit and product codes are looked up from the posted ids, since the form
        // carries only ids and names.
        Assert.Equal("RH", (string)row["Unit_Code"]);
        Assert.Equal("R1", (string)row["Sub_Unit_Code"]);
        Assert.Equal("ASP-01", (string)row["ProductCode"]);
        Assert.Equal("line clear", (string)row["Addon1"]);
        Assert.Equal("qa1", (string)row["LoginName_L1"]);
        Assert.Equal("Reviewed", (string)row["CommentsCategory_L1"]);
        Assert.Equal(1, (int)row["ESignLevel"]);
        // A Max_ESignLevel of 2 means one more signature is needed after level 1.
        Assert.Equal(2, (int)row["Max_ESignLevel"]);
        // The FromDate text, written in the form as dd-MM-yyyy HH:mm, comes back as a DateTime.
        Assert.Equal(new DateTime(2026, 12, 15, 6, 0, 0), (DateTime)row["FromDateTime"]);
        var headers = JArray.Parse((string)pending["Data_1"]);
        Assert.Equal(new[] { "Unit_Name", "Addon1" }, headers.Select(h => (string)h["field"]));
        Assert.Equal(new[] { "Unit", "Operator note" }, headers.Select(h => (string)h["headerText"]));
        string id = (string)row["ESignatureLogId"];

        // Level 2 needs EsignatureGroup2: the QA user is refused, a supervisor signs.
        var entity = JsonConvert.DeserializeObject<List<Dictionary<string, string>>>((string)row["JSONString"]);
        var refused = WebAppFixture.Api(api, "EsignApproval", entity.Append(Signer(id, "qa1", "qa-pw", "QA")).ToList());
        Assert.Equal(1, (int)refused["Status"]);
        Assert.Contains("INVALID USER GROUP", (string)refused["Message"]);

        // A Supervisors user is accepted for level 2; the row then holds level 2 with the level-2
        // login and comment.
        var approved = WebAppFixture.Api(api, "EsignApproval", entity.Append(Signer(id, "sup1", "sup-pw", "Supervisors")).ToList());
        Assert.Equal(0, (int)approved["Status"]);
        var log = LogRow(id);
        Assert.Equal(2, log["ESignLevel"]);
        Assert.Equal("sup1", log["LoginName_L2"]);
        Assert.Equal("checked by sup1", log["Comments_L2"]);
        // Once ESignLevel reaches Max_ESignLevel the row leaves the pending list, which comes back
        // as an empty JSON array.
        Assert.Equal("[]", (string)WebAppFixture.Api(api, "LoadEsignData?GroupId=2&Pending=true&Level=0")["Data"]);
    }

    [Fact]
    public void SignWithAWrongPassword_IsRefusedAndStoresNothing()
    {
        using var api = app.NewApiClient();
        var form = ReportForm();
        // form[0] is the ReportName entry, the first one added in ReportForm.
        form[0]["value"] = "999"; // a report id no other test signs
        form.Add(Signer("", "qa1", "bad", "QA"));
        var result = WebAppFixture.Api(api, "EsignApproval", form);
        Assert.Equal(1, (int)result["Status"]);
        Assert.Contains("INVALID USER PASSWORD", (string)result["Message"]);
        using var db = new SqlConnection(Conn(WebAppFixture.EsignDatabase));
        db.Open();
        // Counting rows for report 999 directly in the database shows that the refused signature
        // wrote nothing.
        Assert.Equal(0, Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM E_Signature_Log WHERE ReportId=999", db).ExecuteScalar()));
    }

    [Fact]
    public void Approval_IsWrittenToTheAuditTrail_WithTheSigner_ButNotThePassword()
    {
        using var api = app.NewApiClient();
        var form = ReportForm();
        form.Single(f => f["name"] == "EsignGroup")["value"] = "3"; // a group and period the other tests don't sign
        form.Single(f => f["name"] == "FromDate")["value"] = "16-12-2026 06:00";
        form.Single(f => f["name"] == "ToDate")["value"] = "16-12-2026 14:00";
        form.Add(Signer("", "qa1", "qa-pw", "QA"));
        try
        {
            app.SetAuditLog("Y");
            Assert.Equal(0, (int)WebAppFixture.Api(api, "EsignApproval", form)["Status"]);
        }
        finally { app.SetAuditLog("N"); }
        // Takes the last E-Signature audit row, the one this approval wrote while auditing was on.
        var row = WebAppFixture.AuditRows("E-Signature").Last();
        Assert.Equal("qa1", row["LoginName"]);
        // The form's fields, but for those holding JSON (Form_Data, and Esigndata with the password).
        Assert.StartsWith("ReportName=1, ReportName_Print=Batch Summary, ", row["NewValue"].ToString());
        Assert.EndsWith("FromDate=16-12-2026 06:00, ToDate=16-12-2026 14:00, AddonText1_Print=line clear, EsignGroup=3", row["NewValue"].ToString());
        Assert.DoesNotContain("qa-pw", row["NewValue"].ToString());
    }
}
