/*
 * Drives the web app over real HTTP with signed-in browsers and checks pages, redirects and JSON
 * answers against rows the static constructor seeds into comp1 and gstmaster. The seed runs once
 * for the class, and all tests share it along with the changes they make to it. Table cells are
 * read through Row, and the JSON field that holds a form's message is looked up in the page
 * through MessageField. Forms that carry an anti-forgery token are posted through PostForm, which
 * fetches the page first to get it.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Newtonsoft.Json.Linq;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 011_GSTWebApp as a user works with it: real HTTP to the site that 011_GSTWebApp/start hosts (nginx and
    /// fastcgi-mono-server4 on 127.0.0.1:8080), signed in first; its data in comp1 behind the SQL Server stand-in.
    /// </summary>
    public class Part011Tests
    {
        /// <summary>
        /// Runs once, before the first test of the class: it starts the site, then empties the
        /// comp1 tables it fills and also partymasterlogin and partydealertypemap, so each run
        /// starts from the same rows.
        /// </summary>
        static Part011Tests()
        {
            SiteBrowser.Start("011_GSTWebApp");
            // Seeds two admins, 22 employees from the seq_1_to_22 sequence table (user clerkN,
            // password pw, display name Clerk N), four parties with one premise each, return-type
            // maps for party 1 (types 1 to 3 from month 1) and party 4 (type 1 from December of
            // last year), returns at status 2 or 3 with their summaries, and one role of employee
            // 2 on party 2; state 97 gets one ward.
            StandIn.MariaDb(@"USE comp1;
DELETE FROM adminmaster; DELETE FROM employeemaster; DELETE FROM partymaster; DELETE FROM partypremise; DELETE FROM partymasterlogin;
DELETE FROM partydealertypemap; DELETE FROM partyreturntypemap; DELETE FROM monthlyreturnsdetail; DELETE FROM returnsummary;
DELETE FROM returnsummarydetail; DELETE FROM othersuppliesdetail; DELETE FROM userrolemap;
INSERT INTO adminmaster (AdminID, CompanyID, Name, Designation, Username, AdminPassword, email) VALUES
 (1, 1, 'Asha Rao', 'Partner', 'asha', 'secret', 'asha@example.com'), (2, 1, 'Kiran Mehta', 'Manager', 'kiran', 'old-pass', 'kiran@example.com');
INSERT INTO employeemaster (EmployeeID, UserName, ClientPassword, FirstName, DisplayName, TypeOfEmployee, CorEMail, CorMobile, CompanyID, AdminID, delflag)
 SELECT seq, CONCAT('clerk', seq), 'pw', CONCAT('Clerk ', seq), CONCAT('Clerk ', seq), 1, CONCAT('clerk', seq, '@example.com'), '9800000000', 1, 1, 0 FROM seq_1_to_22;
INSERT INTO partymaster (ID, PartyName, PANNo, statecode, ProvisinalNumber, email, mobileno, ward, GSTLogin, GSTPassword) VALUES
 (1, 'Dash Traders', 'AAACD1234E', '07', '07AAACD1234E1Z5', 'dash@example.com', '9811111111', 'DL001', 'dash', 'pw'),
 (2, 'Upload Mills', 'AAACU1234E', '09', '09AAACU1234E1Z5', 'mills@example.com', '9822222222', 'UP001', 'mills', 'pw'),
 (3, 'Edit Agencies', 'AAACE1234E', '07', '07AAACE1234E1Z5', 'edit@example.com', '9833333333', 'DL001', 'edit', 'pw'),
 (4, 'Turn Traders', 'AAACT1234E', '07', '07AAACT1234E1Z5', 'turn@example.com', '9855555555', 'DL001', 'turn', 'pw');
INSERT INTO partypremise (ID, PartyMasterID, PremiseName, StateCode, ProvisinalNumber, WardCircle, GSTLogin, GSTPassword) VALUES
 (1, 1, 'Dash Traders', '07', '07AAACD1234E1Z5', 'DL001', 'dash', 'pw'), (2, 2, 'Upload Mills', '09', '09AAACU1234E1Z5', 'UP001', 'mills', 'pw'),
 (3, 3, 'Edit Agencies', '07', '07AAACE1234E1Z5', 'DL001', 'edit', 'pw'), (4, 4, 'Turn Traders', '07', '07AAACT1234E1Z5', 'DL001', 'turn', 'pw');
INSERT INTO partyreturntypemap (PartyId, PremiseId, ReturnTypeId, ApplicableFromMonth, ApplicableFromYear) VALUES (1, 1, 1, 1, 2017), (1, 1, 2, 1, 2017), (1, 1, 3, 1, 2017), (4, 4, 1, 12, YEAR(NOW()) - 1);
INSERT INTO monthlyreturnsdetail (Id, ReturnTypeId, ReturnTypeText, ReturnStatus, PartyId, PremiseId, Month, Year) VALUES
 (101, 1, 'GSTR-1', 2, 1, 1, 1, 2018), (102, 2, 'GSTR-2', 3, 1, 1, 1, 2018), (103, 3, 'GSTR-3', 3, 1, 1, 1, 2018), (201, 1, 'GSTR-1', 2, 2, 2, 1, 2018),
 (401, 1, 'GSTR-1', 2, 4, 4, 1, YEAR(NOW()));
INSERT INTO returnsummary (MRDId, Particulars, ValueOfSupplies, Count, PartyId, PremiseId) VALUES (101, 'B2B', 118000, 12, 1, 1), (102, 'IMPG', 5000, 2, 1, 1);
INSERT INTO returnsummarydetail (MRDId, Particulars, InvoiceCount, TaxableAmount, IGST, CGST, SGST, PartyId, PremiseId) VALUES
 (101, 'B2B', 12, 100000, 18000, 0, 0, 1, 1), (102, 'B2B', 2, 4000, 720, 0, 0, 1, 1), (103, 'OSUP', 20, 50000, 0, 4500, 4500, 1, 1);
INSERT INTO othersuppliesdetail (MRDId, OtherSupplies, NilRate, Exempt, NonGST, Interstate, Intrastate, Total, PartyId, PremiseId) VALUES
 (101, 'NIL', 100, 200, 300, NULL, NULL, NULL, 1, 1), (102, 'NIL', NULL, NULL, NULL, 400, 500, 900, 1, 1);
INSERT INTO userrolemap (EmpId, PartyMasterID, PremiseId, ProvisinalNumber, ReturnTypeCode) VALUES (2, 2, 2, '09AAACU1234E1Z5', 'GSTR1');
USE gstmaster;
DELETE FROM wardmaster WHERE StateCode = '97';
INSERT INTO wardmaster (WardCode, WardName, StateCode) VALUES ('OT001', 'Test Ward', '97');");
        }

        /// <summary>A browser of the site.</summary>
        class Browser : SiteBrowser
        {
            public Browser() : base(8080) { }

            /// <summary>A browser signed in as this user (type 1 admin, 2 client, 3 employee).</summary>
            public static Browser SignedIn(string user = "asha", string password = "secret", int type = 1)
            {
                var b = new Browser();
                // A good login answers with a redirect to /Home/Returns; a refused one returns the
                // login page with no Location, so the ?. lets the assertion fail on the value
                // instead of throwing.
                Assert.Equal("/Home/Returns", b.Post("Account/Login", "UserName", user, "Password", password, "UserType", type.ToString()).Headers.Location?.OriginalString);
                return b;
            }

            /// <summary>Posts the form of a page that carries an anti-forgery token, as its Save button does.</summary>
            public HttpResponseMessage PostForm(string path, params string[] fields) =>
                Post(path, fields.Concat(new[] { "__RequestVerificationToken", Regex.Match(Page(path), "name=\"__RequestVerificationToken\" type=\"hidden\" value=\"([^\"]*)\"").Groups[1].Value }).ToArray());

            /// <summary>
            /// Blocks on .Result for the body; JObject.Parse throws when the body is not one JSON
            /// object, such as an HTML page.
            /// </summary>
            public static JObject Json(HttpResponseMessage r) => JObject.Parse(r.Content.ReadAsStringAsync().Result);
            public static string Text(HttpResponseMessage r) => r.Content.ReadAsStringAsync().Result;
        }

        /// <summary>The cells' text of the first table row that holds this text.</summary>
        static string[] Row(string page, string text) =>
            Regex.Matches(Regex.Matches(page, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast<Match>().First(m => m.Value.Contains(text)).Value, "<td>(.*?)</td>", RegexOptions.Singleline)
                 .Cast<Match>().Select(m => Regex.Replace(m.Groups[1].Value, "<[^>]*>", "").Trim()).ToArray();

        /// <summary>The field of its action's JSON answer that a page's form shows as its message; the page stands within the site's.</summary>
        static string MessageField(string page)
        {
            // Without Log Off the page is not a signed-in one, and the match below would find
            // nothing.
            Assert.Contains("Log Off", page);
            // The form's onsubmit calls send(this, 'name') with HTML-encoded quotes; the captured
            // word names the JSON field the action's message comes back in, and an absent match
            // yields an empty string.
            return Regex.Match(page, "onsubmit=\"return send\\(this, &#39;(\\w+)&#39;\\)\"").Groups[1].Value;
        }

        [Fact]
        public void ASignInOpensTheDashboardAndLogOffEndsIt()
        {
            var b = Browser.SignedIn();
            Assert.Contains("Log Off", b.Page("Home/Returns"));
            // Redirects are not followed here, so each one's target is read from Location.
            Assert.Equal("/Account/Login", b.Get("Account/LogOff").Headers.Location.OriginalString);
            // Once logged off, the protected page sends back to login with a ReturnUrl.
            Assert.StartsWith("/Account/Login?ReturnUrl=", b.Get("Home/Returns").Headers.Location.OriginalString);
            // A fresh browser with a wrong password gets the login page back with the error text
            // rather than a redirect.
            Assert.Contains("Invalid user name or password", Browser.Text(new Browser().Post("Account/Login", "UserName", "asha", "Password", "wrong", "UserType", "1")));
        }

        [Fact]
        public void TheDashboardCountsPendingReturnsForApprovalAndUploaded()
        {
            var b = Browser.SignedIn();
            // Months from month 1 of the first mapped year up to the month before this one: two
            // years later in March, 2 × 12 + 3 − 1 = 26, January to February inclusive.
            int months = (DateTime.Now.Year - 2017) * 12 + DateTime.Now.Month - 1;
            // With ReturnType=0 each of party 1's three type columns counts the months without a
            // return row; each type has exactly one, 101 to 103, hence months − 1.
            var pending = Row(b.Page("Home/Returns?ReturnType=0"), "Dash Traders");
            Assert.Equal(new[] { "Dash Traders", "1", "07AAACD1234E1Z5", (months - 1).ToString(), (months - 1).ToString(), (months - 1).ToString(), "-", "-" }, pending);
            // ReturnType=2 counts returns at status 2 (only 101, GSTR-1) and ReturnType=3 those at
            // status 3 (102 and 103); Skip(3) drops the name, the next cell and the GSTIN.
            Assert.Equal(new[] { "1", "0", "0", "-", "-" }, Row(b.Page("Home/Returns?ReturnType=2"), "Dash Traders").Skip(3));
            Assert.Equal(new[] { "0", "1", "1", "-", "-" }, Row(b.Page("Home/Returns?ReturnType=3"), "Dash Traders").Skip(3));
            // Mapped from last December: its return of this January is in the range, though January comes before December.
            Assert.Equal((DateTime.Now.Month - 1).ToString(), Row(b.Page("Home/Returns?ReturnType=0"), "Turn Traders")[3]);
            // With the current month at 3, December, January and February are due and January has
            // 401, leaving 2 = 3 − 1; that return, at status 2, is the one counted here.
            Assert.Equal("1", Row(b.Page("Home/Returns?ReturnType=2"), "Turn Traders")[3]);
        }

        [Fact]
        public void TheSummaryDetailAndOtherDetailOfGstr1To3ShowTheirRows()
        {
            var b = Browser.SignedIn();
            // ReturnSummary shows a returnsummary row under a display name for its Particulars
            // (B2B as supplies to registered persons, IMPG as import of goods), with amounts in
            // two decimals.
            Assert.Equal(new[] { "Taxable outward supplies to registered persons", "12", "118000.00" }, Row(b.Page("Home/ReturnSummary?PartyId=1&PremiseId=1&MonthlyDetailId=101&ReturnType=GSTR-1"), "registered"));
            Assert.Equal(new[] { "Import of goods", "2", "5000.00" }, Row(b.Page("Home/ReturnSummary?PartyId=1&PremiseId=1&MonthlyDetailId=102&ReturnType=GSTR-2"), "Import"));
            // MRD 103 has no returnsummary row; its GSTR-3 summary shows the returnsummarydetail
            // row, OSUP, with CGST and SGST split evenly.
            Assert.Equal(new[] { "Outward taxable supplies", "20", "50000.00", "0.00", "4500.00", "4500.00" }, Row(b.Page("Home/ReturnSummary?PartyId=1&PremiseId=1&MonthlyDetailId=103&ReturnType=GSTR-3"), "Outward"));
            Assert.Equal(new[] { "Taxable outward supplies to registered persons", "12", "100000.00", "18000.00", "0.00", "0.00" }, Row(b.Page("Home/SummaryDetail?PartyId=1&PremiseId=1&MonthlyDetailId=101&ReturnType=GSTR-1"), "registered"));
            // The same B2B particular reads by return type: for GSTR-2 it is inward supplies from
            // registered suppliers.
            Assert.Equal(new[] { "Inward supplies from registered suppliers", "2", "4000.00", "720.00", "0.00", "0.00" }, Row(b.Page("Home/SummaryDetail?PartyId=1&PremiseId=1&MonthlyDetailId=102&ReturnType=GSTR-2"), "Inward"));
            // GetOtherDetail reads othersuppliesdetail: for GSTR-1 the nil, exempt and non-GST
            // columns, for GSTR-2 interstate, intrastate and total, while the NULLs in the other
            // columns are not shown.
            Assert.Equal(new[] { "Nil rated, exempted and non-GST outward supplies", "100.00", "200.00", "300.00" }, Row(b.Page("Home/GetOtherDetail?MonthlyDetailId=101&ReturnType=GSTR-1"), "Nil rated"));
            Assert.Equal(new[] { "Supplies from composition dealers, nil rated, exempted and non-GST", "400.00", "500.00", "900.00" }, Row(b.Page("Home/GetOtherDetail?MonthlyDetailId=102&ReturnType=GSTR-2"), "composition"));
        }

        [Fact]
        public void UploadingAReturnSetsItsStatusAcknowledgementAndFilingDate()
        {
            var b = Browser.SignedIn();
            // Return 201 of party 2 starts at status 2; uploading it redirects to that party's
            // ReturnDetail page with ButtonNo=2.
            var r = b.Post("Home/UploadDataGSTN", "Id", "201", "PartyId", "2", "PremiseId", "2");
            Assert.Equal("/Home/ReturnDetail?PartyId=2&PremiseId=2&ButtonNo=2", r.Headers.Location.OriginalString);
            string page = b.Page(r.Headers.Location.OriginalString);
            Assert.Contains("Data Uploaded Successfully!", page);
            var row = Row(page, "GSTR-1");
            // The row reads month 1, the year, GSTR-1 and the new status 3, then a four-digit
            // acknowledgement and today's filing date as yyyyMMdd.
            Assert.Equal(new[] { "1", "2018", "GSTR-1", "3" }, row.Take(4));
            Assert.Matches("^[0-9]{4}$", row[4]);
            Assert.Equal(DateTime.Now.ToString("yyyyMMdd"), row[5]);
        }

        [Fact]
        public void TheLedgerPagesShowTheirHeadings()
        {
            var b = Browser.SignedIn();
            // Each ledger page is checked only for its h2 heading.
            foreach (var (page, heading) in new[] { ("maintenance", "It will be updated soon"), ("Cash_Ledger", "Cash Ledger"), ("ITC_Ledger", "Electronic Liability Register of Registered Person"),
                ("Tax_Liability", "Tax Liability under Reverse charge - Edit"), ("TCS_Credit_Received", "TCS Credit Received"), ("TDS_Credit_Received", "TDS Credit Received - Summary"), ("ISD_Credit_Received", "ISD Credit Received-Summary") })
                Assert.Contains("<h2>" + heading + "</h2>", b.Page("Home/" + page));
        }

        [Fact]
        public void TheReturnTypeMapOffersTheDealerTypesAndSavesTheReturnsOfOne()
        {
            var b = Browser.SignedIn();
            // Party 2 has no dealer-type map yet, so the Composition radio, value 2, renders
            // without checked, hence the two spaces.
            string form = b.Page("Party/PartyReturnTypeMap?PartyId=2&PremiseId=2");
            Assert.Contains("<b>Composition -</b> GSTR-4", form);
            Assert.Contains("value=\"2\"  /> Composition", form);
            // Saves dealer type 2 from month 4 of the current year; the answer is JSON, and the
            // field holding the message is read from the form itself.
            var saved = Browser.Json(b.Post("Party/PartyReturnTypeMap", "PartyId", "2", "PremiseId", "2", "DealerTypeId", "2", "ApplicableFromMonth", "4", "ApplicableFromYear", DateTime.Now.Year.ToString()));
            Assert.Equal(true, (bool)saved["isSaved"]);
            Assert.Equal("Record Saved Successfully", (string)saved[MessageField(form)]);
            // After saving, the radio comes back checked, the client list shows the dealer type,
            // and party 2's ReturnType=2 row shows dashes in its first three count columns.
            Assert.Contains("value=\"2\" checked /> Composition", b.Page("Party/PartyReturnTypeMap?PartyId=2&PremiseId=2"));
            Assert.Equal("Composition", Row(b.Page("Party/Index"), "Upload Mills")[3]);
            Assert.Equal(new[] { "-", "-", "-", "0", "-" }, Row(b.Page("Home/Returns?ReturnType=2"), "Upload Mills").Skip(3));
        }

        /// <summary>
        /// Flat name/value pairs for a new client; the value indexes the tests rewrite are 1 name,
        /// 3 PAN, 7 state code, 9 ward and 11 provisional number, whose first two digits repeat the
        /// state code and characters 3 to 12 the PAN.
        /// </summary>
        static readonly string[] NewClient = { "PartyName", "New Client", "PANNo", "AAACN1234E", "ConstitutionMasterID", "1", "statecode", "27", "ward", "MH001",
            "ProvisinalNumber", "27AAACN1234E1Z5", "email", "new@example.com", "mobileno", "9844444444", "GSTLogin", "newclient", "GSTPassword", "pw" };

        [Fact]
        public void AClientIsAddedAndEdited()
        {
            var b = Browser.SignedIn();
            // Saving a new client redirects to /Party; the list shows the name lowercased in its
            // first two cells.
            Assert.Equal("/Party", b.Post("Party/PartyMaster", NewClient).Headers.Location.OriginalString);
            Assert.Equal(new[] { "new client", "new client", "27AAACN1234E1Z5" }, Row(b.Page("Party/Index"), "27AAACN1234E1Z5").Take(3));

            Assert.Contains("value=\"Edit Agencies\"", b.Page("Party/PartyMaster?PartyId=3&PremiseId=3"));
            // Rewrites the odd indexes to give party 3 a new name, ward DL002 and a number ending
            // Z6, with its own PAN and state 07 so the number stays valid.
            var edit = NewClient.Select((v, i) => i == 1 ? "Edit Agencies Ltd" : i == 3 ? "AAACE1234E" : i == 7 ? "07" : i == 9 ? "DL002" : i == 11 ? "07AAACE1234E1Z6" : v).ToArray();
            Assert.Equal("/Party", b.Post("Party/PartyMaster?PartyId=3&PremiseId=3", edit).Headers.Location.OriginalString);
            // The first cell shows the new name while the second keeps the earlier one.
            Assert.Equal(new[] { "Edit Agencies Ltd", "Edit Agencies", "07AAACE1234E1Z6" }, Row(b.Page("Party/Index"), "07AAACE1234E1Z6").Take(3));
            string reopened = b.Page("Party/PartyMaster?PartyId=3&PremiseId=3");
            Assert.Contains("value=\"07AAACE1234E1Z6\"", reopened);
            // The reopened form selects DL002 in the ward dropdown from the saved party.
            Assert.Contains("selected=\"selected\" value=\"DL002\"", reopened);
        }

        [Fact]
        public void TheWardsOfAStateComeAsJson()
        {
            var b = Browser.SignedIn();
            // The action answers POST and GET alike; the JSON is reparsed and written unindented
            // so the comparison does not hang on whitespace.
            foreach (var response in new[] { b.Post("Party/BindDropdownWard", "id", "97"), b.Get("Party/BindDropdownWard?id=97") })
                Assert.Equal("[{\"Selected\":false,\"Text\":\"Test Ward\",\"Value\":\"OT001\"}]", JArray.Parse(Browser.Text(response)).ToString(Newtonsoft.Json.Formatting.None));
        }

        [Fact]
        public void ReturnTypesOfChosenClientsAreAssignedToAnEmployee()
        {
            var b = Browser.SignedIn();
            // Employee 1's role page is headed by its display name.
            Assert.Contains("<p>Employee: Clerk 1 </p>", b.Page("User/ManageUserRole?eid=1"));
            var client = new JObject { ["PartyId"] = "1", ["PremiseId"] = "1", ["PartyName"] = "Dash Traders", ["GSTN"] = "07AAACD1234E1Z5" };
            // The popup action takes the chosen clients and the employee id as a JSON body and
            // answers each client's return types under List1; party 1 offers the codes of its
            // three mapped types.
            var popup = Browser.Json(b.Send("User/BindPOPContainerDiv", new StringContent(new JObject { ["objMapUserRole"] = new JArray(client), ["empid"] = 1 }.ToString(), System.Text.Encoding.UTF8, "application/json")));
            var types = (JArray)popup["List1"][0]["ReturnType"];
            Assert.Equal(new[] { "GSTR1", "GSTR2", "GSTR3" }, types.Select(t => (string)t["ReturnTypeCode"]));
            // Keeps the first and third types, so the saved role covers GSTR1 and GSTR3 but not
            // GSTR2.
            client["ReturnType"] = new JArray(types[0], types[2]);
            var saved = Browser.Json(b.Send("User/ManageUserRole", new StringContent(new JObject { ["objManageEmpRole"] = new JArray(client), ["empId"] = 1 }.ToString(), System.Text.Encoding.UTF8, "application/json")));
            Assert.Equal("Record Saved Successfully", (string)saved["msg"]);
            // Skip(1) drops the first cell; the empty cell between GSTIN and Assigned is compared
            // as it stands.
            Assert.Equal(new[] { "Dash Traders", "07AAACD1234E1Z5", "", "Assigned", "Clerk 1", "GSTR1, GSTR3" }, Row(b.Page("User/ManageUserRole?eid=1"), "Dash Traders").Skip(1));
        }

        [Fact]
        public void TheEmployeeListComesInPagesAndIsSearched()
        {
            var b = Browser.SignedIn();
            string first = b.Page("User/EmployeeMasterList");
            // With 22 seeded employees at 20 a page, page 1 carries 20 e-mail addresses and a
            // second page exists.
            Assert.Equal(20, Regex.Matches(first, "@example.com").Count);
            Assert.Contains("Page 1 of 2", first);
            string second = b.Page("User/EmployeeMasterList?page=2");
            Assert.Contains("Page 2 of 2", second);
            // Clerk 9 lands on page 2, which neither ascending nor descending id order would give.
            Assert.Equal(new[] { "Clerk 9", "clerk9", "clerk9@example.com", "9800000000" }, Row(second, "Clerk 9").Take(4));
            // %20 is a space; the search "clerk 2" matches Clerk 2 and Clerk 20 to 22, and
            // Distinct folds addresses that appear more than once.
            string found = b.Page("User/EmployeeMasterList?SearchText=clerk%202");
            Assert.Equal(new[] { "clerk2@", "clerk20@", "clerk21@", "clerk22@" }, Regex.Matches(found, "clerk[0-9]+@").Cast<Match>().Select(m => m.Value).Distinct());
        }

        [Fact]
        public void AnEmployeeIsAdded()
        {
            var b = Browser.SignedIn();
            // PostForm first fetches the form for its anti-forgery token; an empty fax is posted
            // as the form would send it.
            var r = b.PostForm("User/ManageEmployee", "UserName", "meena", "ClientPassword", "pw", "ConfirmPassword", "pw", "FirstName", "Meena Iyer", "TypeOfEmployee", "2", "CorEMail", "meena@example.com", "CorMobile", "9855555555", "corfax", "");
            Assert.Equal("/User/EmployeeMasterList", r.Headers.Location.OriginalString);
            Assert.Equal(new[] { "Meena Iyer", "meena", "meena@example.com", "9855555555" }, Row(b.Page("User/EmployeeMasterList?SearchText=meena"), "meena").Take(4));
            // The new user can sign in as type 3, and its profile names the role.
            Assert.Contains("Role: Employee", Browser.SignedIn("meena", "pw", 3).Page("User/ManageProfile"));
        }

        [Fact]
        public void TheAdminListShowsTheAdminsAndOneIsAdded()
        {
            var b = Browser.SignedIn();
            // An admin row reads name, designation, user name and e-mail.
            Assert.Equal(new[] { "Asha Rao", "Partner", "asha", "asha@example.com" }, Row(b.Page("User/AdminMasterList"), "Asha Rao").Take(4));
            var r = b.PostForm("User/ManageAdmin", "Name", "Nisha Verma", "Designation", "Partner", "Username", "nisha", "AdminPassword", "pw", "ConfirmPassword", "pw", "email", "nisha@example.com");
            Assert.Equal("/User/AdminMasterList", r.Headers.Location.OriginalString);
            Assert.Equal(new[] { "Nisha Verma", "Partner", "nisha", "nisha@example.com" }, Row(b.Page("User/AdminMasterList?SearchText=nisha"), "Nisha").Take(4));
        }

        [Fact]
        public void APasswordIsChanged()
        {
            // Only this test uses the second admin, so changing its password leaves the default
            // sign-in of the other tests alone.
            var b = Browser.SignedIn("kiran", "old-pass");
            string page = b.Page("User/ChangePassword");
            // The page carries the signed-in user's id as eid, which the post sends back with
            // temptype 1.
            Assert.Contains("name=\"eid\" value=\"2\"", page);
            var r = Browser.Json(b.Post("User/ChangePassword", "eid", "2", "temptype", "1", "OldPassword", "old-pass", "NewPassword", "new-pass"));
            Assert.Equal("Password changed successfully", (string)r[MessageField(page)]);
            // SignedIn asserts the redirect, so this fails if the new password is refused.
            Browser.SignedIn("kiran", "new-pass");
        }

        [Fact]
        public void TheClientsAssignedToAnEmployeeAreListed()
        {
            // Employee 2 is mapped to party 2 in the seeded userrolemap.
            Assert.Contains("<li>Upload Mills</li>", Browser.SignedIn().Page("User/GetAssignedClient?EmployeeId=2"));
        }

        [Fact]
        public void TheProfileShowsTheUserAndTakesANewImage()
        {
            var b = Browser.SignedIn();
            Assert.Contains("<p>Name: Asha Rao</p>", b.Page("User/ManageProfile"));
            // Eight bytes posted as a file named me.png under the field ProfileImage.
            var image = new ByteArrayContent(new byte[] { 0x89, 0x50, 0x4E, 0x47, 0x0D, 0x0A, 0x1A, 0x0A });
            var upload = Browser.Json(b.Send("User/UploadProfileImage", new MultipartFormDataContent { { image, "ProfileImage", "me.png" } }));
            Assert.Equal("Profile image changed successfully", (string)upload["msg"]);
            string src = Regex.Match(b.Page("User/ManageProfile"), "<img src=\"([^\"]*)\"").Groups[1].Value;
            // The stored image is named by digits with the .png extension, and the site serves it
            // back.
            Assert.Matches("^/UserProfileImage/[0-9]+\\.png$", src);
            Assert.Equal(HttpStatusCode.OK, b.Get(src).StatusCode);
        }

        [Fact]
        public void DuplicateNamesAreRefused()
        {
            var b = Browser.SignedIn();
            // Posts an employee through the anti-forgery form and returns the page; a refused save
            // returns the form with its errors as list items.
            string Employee(string user, string name) => Browser.Text(b.PostForm("User/ManageEmployee", "UserName", user, "ClientPassword", "pw", "ConfirmPassword", "pw", "FirstName", name, "TypeOfEmployee", "1", "CorEMail", "x@example.com", "CorMobile", "", "corfax", ""));
            // clerk3 clashes only on user name, Clerk 4 only on the display name from FirstName,
            // and clerk5 with Clerk 5 on both, each with its own message.
            Assert.Contains("<li>User name already exists .</li>", Employee("clerk3", "Someone Else"));
            Assert.Contains("<li>Employee name already exists .</li>", Employee("someone", "Clerk 4"));
            Assert.Contains("<li>Both Employee name and User name already exists .</li>", Employee("clerk5", "Clerk 5"));
            string Admin(string user, string name) => Browser.Text(b.PostForm("User/ManageAdmin", "Name", name, "Designation", "Partner", "Username", user, "AdminPassword", "pw", "ConfirmPassword", "pw", "email", "x@example.com"));
            // For admins a user-name clash is reported as a login name.
            Assert.Contains("<li>Login name already exists .</li>", Admin("asha", "Someone Else"));
            Assert.Contains("<li>Admin name already exists .</li>", Admin("someone", "Asha Rao"));
        }

        [Fact]
        public void AWrongOldPasswordIsRefused()
        {
            // Employee id 1 is the default admin; the JSON carries status false and the message
            // with its trailing space.
            var r = Browser.Json(Browser.SignedIn().Post("User/ChangePassword", "eid", "1", "temptype", "1", "OldPassword", "wrong", "NewPassword", "new-pass"));
            Assert.Equal((false, "Invalid Old Password "), ((bool)r["status"], (string)r["msg"]));
            // Signing in again with the default password shows it was not changed, which the other
            // default sign-ins rely on.
            Browser.SignedIn();
        }

        [Fact]
        public void AProvisionalNumberMustStartWithTheStateCodeAndHoldThePan()
        {
            var b = Browser.SignedIn();
            // Changes only the state code at index 7 and the number at index 11 of the new client.
            string Client(string state, string number) => Browser.Text(b.Post("Party/PartyMaster", NewClient.Select((v, i) => i == 7 ? state : i == 11 ? number : v).ToArray()));
            Assert.Contains("<li>Provisional Number is not valid</li>", Client("09", "27AAACN1234E1Z5"));
            // Same state, but characters 3 to 12 name another PAN than the posted one.
            Assert.Contains("<li>Provisional Number is not valid</li>", Client("27", "27AAACX9999E1Z5"));
        }

        [Fact]
        public void ASignInWithoutItsSessionIsSentToLogOff()
        {
            var signedIn = Browser.SignedIn();
            var b = new Browser();
            // Copies only the .MONOAUTH cookie, so the fresh browser is authenticated without the
            // session the sign-in made.
            b.Cookies.Add(signedIn.Cookies.GetCookies(new Uri("http://127.0.0.1:8080"))[".MONOAUTH"]);
            // Such a request is sent to LogOff rather than to the login page.
            Assert.Equal("/Account/LogOff", b.Get("Home/Returns").Headers.Location.OriginalString);
        }
    }
}
