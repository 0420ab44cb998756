/*
 * Drives the 015_GstRegistration site end to end over HTTP and checks each outcome in three
 * places: the page text, the comp15 tables (through Sql), and the mail files. The static
 * constructor starts the site and reloads fixed seed rows once for the whole class, so rows that
 * one test changes stay changed for tests that run after it. Browser keeps the last page it read
 * and rebuilds that page's form for every postback, because the site needs its hidden fields
 * posted back; a test therefore opens a page before it posts to it. MailTo, Link and AddClient
 * hold the steps that several tests share.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 015_GstRegistration as its users work with it: real HTTP to the site that 015_GstRegistration/start hosts (nginx and
    /// fastcgi-mono-server4 on 127.0.0.1:8081), its data in comp15 behind the SQL Server stand-in, its mails in the SMTP
    /// stand-in's folder.
    /// </summary>
    public partial class Part015Tests
    {
        /// <summary>
        /// Each mail the site sends lands here as one file, and MailTo tells new mails from old
        /// ones by comparing the folder's listing before and after an action.
        /// </summary>
        const string MailFolder = "/tmp/gst-mail";

        /// <summary>
        /// A static constructor runs a single time, before the class's first test, so every test
        /// sees the same seed and then whatever earlier tests left behind.
        /// </summary>
        static Part015Tests()
        {
            SiteBrowser.Start("015_GstRegistration");
            // Empties every table the tests read and inserts rows with explicit ids, so tests can
            // refer to parties 1 to 4 and admin 1 directly. Each party gets a different state:
            // party 1 is verified and has a client login, party 2 has a registration row, party 3
            // has a validation row, and party 4 has neither; the status and edit tests rely on
            // this. The ward goes into gstmaster with INSERT IGNORE because that table is not
            // emptied here.
            StandIn.MariaDb(@"USE comp15;
DELETE FROM adminmaster; DELETE FROM employeemaster; DELETE FROM partymaster; DELETE FROM partypremise;
DELETE FROM partymasterlogin; DELETE FROM tempemail; DELETE FROM gstpartyregistred; DELETE FROM verificationgst; DELETE FROM guidgenerator;
DELETE FROM kmp; DELETE FROM bankaccountdetail; DELETE FROM goodsservicemaster;
DELETE FROM documentmaster; DELETE FROM existingregistration; DELETE FROM partypremisenaturebusiness; DELETE FROM partyadditionalplace; DELETE FROM additionalplacebusiness;
INSERT INTO adminmaster (AdminID, CompanyID, Name, Designation, Username, AdminPassword, email) VALUES
 (1, 15, 'Asha Rao', 'Partner', 'asha', 'secret', 'asha@example.com'), (2, 15, 'Kiran Mehta', 'Manager', 'kiran', 'old-pass', 'kiran@example.com');
INSERT INTO employeemaster (EmployeeID, UserName, ClientPassword, FirstName, DisplayName, TypeOfEmployee, CorEMail, CompanyID, AdminID, delflag) VALUES
 (1, 'ravi', 'emp-pass', 'Ravi Kumar', 'Ravi Kumar', 1, 'ravi@example.com', 15, 1, 0),
 (2, 'mohan', 'emp-pass', 'Mohan Lal', 'Mohan Lal', 1, 'mohan@example.com', 15, 1, 0);
INSERT INTO partymaster (ID, PartyName, PANNo, statecode, ProvisinalNumber, email, mobileno, Delflag, IsVerified) VALUES
 (1, 'Dash Traders', 'AAACD1234E', '07', '07AAACD1234E1Z5', 'dash@example.com', '9811111111', 0, 1),
 (2, 'Upload Mills', 'AAACU1234E', '09', '09AAACU1234E1Z5', 'mills@example.com', '9822222222', 0, 0),
 (3, 'Checked Agencies', 'AAACC1234E', '07', '07AAACC1234E1Z5', 'checked@example.com', '9833333333', 0, 0),
 (4, 'Edit Agencies', 'AAACE1234E', '07', '07AAACE1234E1Z5', 'edit@example.com', '9844444444', 0, 0);
INSERT INTO partypremise (ID, PartyMasterID, PremiseName, StateCode, ProvisinalNumber, WardCircle, Delflag, IsVerified) VALUES
 (1, 1, 'Dash Traders', '07', '07AAACD1234E1Z5', 'DL015', 0, 1), (2, 2, 'Upload Mills', '09', '09AAACU1234E1Z5', 'UP015', 0, 0),
 (3, 3, 'Checked Agencies', '07', '07AAACC1234E1Z5', 'DL015', 0, 0), (4, 4, 'Edit Agencies', '07', '07AAACE1234E1Z5', 'DL015', 0, 0);
INSERT INTO partymasterlogin (Id, username, password, partyid, premiseid) VALUES (1, 'dash', 'client-pass', 1, 1);
INSERT INTO gstpartyregistred (Id, PartyId, PremiseId, IsRegistered) VALUES (1, 2, 2, 1);
INSERT INTO verificationgst (ID, PartyMasterID, PremiseID, IsValidated) VALUES (1, 3, 3, 1);
INSERT INTO guidgenerator (uniqcode) VALUES ('code-015');
USE gstmaster;
INSERT IGNORE INTO wardmaster (WardCode, WardName, StateCode) VALUES ('DL015', 'Test Ward 15', '07');");
        }

        /// <summary>A browser of the site that posts the form of the page it last read.</summary>
        class Browser : SiteBrowser
        {
            /// <summary>
            /// 8081 is the port of the site's web server, so every relative path a test gives
            /// resolves against that port.
            /// </summary>
            public Browser() : base(8081) { }

            /// <summary>A browser signed in on LoginIris.aspx; it must be sent to this page.</summary>
            public static Browser SignedIn(string user = "asha", string password = "secret", string to = "/dashboard.aspx")
            {
                var b = new Browser();
                // Checks where the login post redirects, so a failed sign-in fails the test here;
                // if there is no redirect, the null Location fails the assert. Admins and
                // employees land on the default /dashboard.aspx, and clients must pass
                // /Taxpayer.aspx.
                Assert.Equal(to, b.Submit("LoginIris.aspx", "loginid", user, "pwd", password).Headers.Location?.OriginalString);
                return b;
            }

            /// <summary>Opens the page and posts its form back (PostBack).</summary>
            public HttpResponseMessage Submit(string path, params string[] fields)
            {
                // Reads the page first so that PostBack posts its current hidden fields rather
                // than those of an older page.
                Page(path);
                return PostBack(path, fields);
            }

            /// <summary>Posts the form of the page last read back to it as a browser does: its fields as the page has them,
            /// these (name, value pairs; a name without "$" is a field of the page's content) set.</summary>
            public HttpResponseMessage PostBack(string path, params string[] fields) => PostFiles(path, new string[0], fields);

            /// <summary>PostBack with files chosen in the page's file inputs (input, file name pairs; a file holds its name).</summary>
            public HttpResponseMessage PostFiles(string path, string[] files, params string[] fields)
            {
                // Works only on the last page read or posted, so the caller must have just opened
                // path or been answered by it.
                string page = lastPage;
                var form = new Dictionary<string, string>();
                var names = new List<string>();
                // Every named input goes into names so that short names can be resolved later, but
                // only text, password and hidden inputs and checked boxes or radios are posted,
                // just as a browser leaves out buttons and unchecked boxes.
                foreach (Match input in Regex.Matches(page, "<input ([^>]*)>"))
                {
                    // Turns the tag's double-quoted attributes into a dictionary; a repeated
                    // attribute keeps its first value, and values are HTML-decoded so that encoded
                    // hidden fields are posted as plain text.
                    var a = Regex.Matches(input.Groups[1].Value, "(\\w+)=\"([^\"]*)\"").Cast<Match>().GroupBy(m => m.Groups[1].Value).ToDictionary(g => g.Key, g => WebUtility.HtmlDecode(g.First().Groups[2].Value));
                    // An input without a type counts as a text box, following the HTML default.
                    string type = a.TryGetValue("type", out string t) ? t : "text";
                    if (a.ContainsKey("name")) names.Add(a["name"]);
                    // A checked checkbox without a value posts "on", the browser default; any
                    // other input without a value posts an empty string.
                    if (a.ContainsKey("name") && (type == "text" || type == "password" || type == "hidden" || (type == "checkbox" || type == "radio") && a.ContainsKey("checked")))
                        form[a["name"]] = a.TryGetValue("value", out string v) ? v : type == "checkbox" ? "on" : "";
                }
                // Leading line breaks are trimmed, because HTML drops the newline that follows a
                // textarea's opening tag. The pattern needs name to be the tag's first attribute.
                foreach (Match area in Regex.Matches(page, "<textarea name=\"([^\"]*)\"[^>]*>(.*?)</textarea>", RegexOptions.Singleline))
                    form[area.Groups[1].Value] = WebUtility.HtmlDecode(area.Groups[2].Value.TrimStart('\r', '\n'));
                foreach (Match select in Regex.Matches(page, "<select name=\"([^\"]*)\"[^>]*>(.*?)</select>", RegexOptions.Singleline))
                {
                    // Posts the option marked selected, and falls back to the first option when
                    // none is marked, as a browser does. Both patterns expect the attribute order
                    // the pages write.
                    var option = Regex.Match(select.Groups[2].Value, "<option selected=\"selected\" value=\"([^\"]*)\"");
                    if (!option.Success) option = Regex.Match(select.Groups[2].Value, "<option value=\"([^\"]*)\"");
                    if (option.Success) form[select.Groups[1].Value] = WebUtility.HtmlDecode(option.Groups[1].Value);
                }
                // Adds the textarea and select names, so Name can resolve them too; duplicates do
                // no harm because Name stops at the first match.
                names.AddRange(form.Keys);
                // Maps a short name to the page's full control name. For example, txt_PAN matches
                // ctl00$ContentPlaceHolder1$txt_PAN because that name ends with "$txt_PAN". A name
                // that the page does not have is used as given, which adds a new field.
                string Name(string field) => names.FirstOrDefault(k => k == field || k.EndsWith("$" + field)) ?? field;
                // Fields come in name/value pairs, so an odd count throws on the missing last
                // value. A given value replaces the page's value for that field.
                for (int i = 0; i < fields.Length; i += 2)
                    form[Name(fields[i])] = fields[i + 1];
                // Without files, the form goes url-encoded.
                HttpContent content = new FormUrlEncodedContent(form);
                // With any file, everything is re-sent as multipart form data, as a browser sends
                // a form with a chosen file.
                if (files.Length > 0)
                {
                    var parts = new MultipartFormDataContent();
                    foreach (var field in form) parts.Add(new StringContent(field.Value), field.Key);
                    for (int i = 0; i < files.Length; i += 2)
                        parts.Add(new ByteArrayContent(System.Text.Encoding.ASCII.GetBytes("file " + files[i + 1])), Name(files[i]), files[i + 1]);
                    content = parts;
                }
                var r = Send(path, content);
                // The reply becomes the page the next PostBack works on, so a chain of posts
                // follows the forms the server answers with.
                lastPage = r.Content.ReadAsStringAsync().Result;
                return r;
            }

            /// <summary>Posts the page back as the command link of the grid row holding this text does.</summary>
            public HttpResponseMessage Click(string path, string rowText, string command)
            {
                // Splits the page at each <tr> and takes the first piece that contains rowText, so
                // the text must not occur in an earlier row; if no row has it, First throws.
                string row = Regex.Split(Page(path), "<tr>").First(r => r.Contains(rowText));
                // Finds the __doPostBack target in the row whose control name ends with "$" plus
                // command. The page writes its quotes as &#39;, and the pattern matches them in
                // that form.
                string target = Regex.Match(row, "__doPostBack\\(&#39;([^&]*\\$" + command + ")&#39;").Groups[1].Value;
                // An empty target means the row has no such link, and posting it would trigger
                // nothing.
                Assert.NotEqual("", target);
                // Posts the page back with __EVENTTARGET set to the link's control, which is what
                // the link's script does.
                return Submit(path, "__EVENTTARGET", target, "__EVENTARGUMENT", "");
            }

            /// <summary>The name of the page's input with this value (a box of a list).</summary>
            public string NameOf(string value) => Regex.Match(lastPage, "name=\"([^\"]*)\" value=\"" + value + "\"").Groups[1].Value;

            /// <summary>The answer of the page's method (a WebMethod) to these arguments, as the page's script calls it.</summary>
            public string Call(string path, string method, object arguments) =>
                (string)Newtonsoft.Json.Linq.JObject.Parse(Send(path + "/" + method, new StringContent(Newtonsoft.Json.JsonConvert.SerializeObject(arguments),
                    System.Text.Encoding.UTF8, "application/json")).Content.ReadAsStringAsync().Result)["d"];

            /// <summary>The text of the page last read or posted, tags left out.</summary>
            public string Text => WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(lastPage, "<[^>]*>", " "), "\\s+", " "));
            /// <summary>
            /// Exposes the raw HTML for asserts on scripts, attributes or markup that Text turns
            /// into plain words.
            /// </summary>
            public string LastPage => lastPage;
        }

        /// <summary>Runs an action and returns the one mail it sent to this address, read from the SMTP stand-in's folder.</summary>
        static string MailTo(string address, Action action)
        {
            // Creating the folder first lets the listing work even before any mail has ever been
            // sent.
            Directory.CreateDirectory(MailFolder);
            // Only files that appear after this snapshot count, so older mails to the same address
            // cannot satisfy the check.
            var before = new HashSet<string>(Directory.GetFiles(MailFolder));
            action();
            string mail = null;
            // Polls through Repo.WaitFor with a limit of 10, assigning mail inside the check,
            // until a new file carries the X-Rcpt-To header for the address. When several new
            // mails match, the first in the folder listing is returned.
            Assert.True(Repo.WaitFor(() => (mail = Directory.GetFiles(MailFolder).Where(f => !before.Contains(f)).Select(File.ReadAllText)
                .FirstOrDefault(m => m.Contains("X-Rcpt-To: <" + address + ">"))) != null, 10), "no mail to " + address);
            return mail;
        }

        /// <summary>The path and query of the mail's link (the site's host left out).</summary>
        static string Link(string mail) => Regex.Match(mail, "href=['\"]?(?:http://)?[^/ ]+/([^'\"> ]+)").Groups[1].Value;

        /// <summary>
        /// Every query is run against comp15. The asserts expect tab-separated columns and
        /// newline-separated rows, and an empty string when no row matches.
        /// </summary>
        static string Sql(string query) => Repo.Mysql("USE comp15; " + query).Trim();

        /// <summary>Adds a client in Delhi (provisional number 07, the PAN, 1Z5) on PartyMaster.aspx as an admin does.</summary>
        static void AddClient(Browser b, string name, string pan, string email, string login)
        {
            // Picks the state in a first post, so the page the save posts from already belongs to
            // Delhi and its ward DL015 from the seed.
            b.Submit("PartyMaster.aspx?new=y", "drp_state", "07");
            // The provisional number is the state code, then the PAN, then 1Z5; for example,
            // AAACG1234E gives 07AAACG1234E1Z5, which matches both the state and the PAN as the
            // edit test requires.
            b.PostBack("PartyMaster.aspx?new=y", "pname", name, "legalname2", name + " Pvt Ltd", "email", email, "mobile", "9800000001", "drp_constitution", "4",
                "drp_state", "07", "drp_Ward", "DL015", "Pnumber", "07" + pan + "1Z5", "PAN", pan, "logName", login, "pwd", "gst-pw", "btnSave", "Save");
            // Checks the raw page because the confirmation is an alert script whose quotes only
            // the HTML keeps.
            Assert.Contains("alert(\"Party Premise details saved successfully...\")", b.LastPage);
        }

        [Fact]
        public void SignInSendsEachKindOfUserOnAndRefusesAWrongPassword()
        {
            // Each call asserts its own landing page: the admin and the employee reach the
            // dashboard, and the seeded client reaches Taxpayer.aspx.
            Browser.SignedIn();
            Browser.SignedIn("ravi", "emp-pass");
            Browser.SignedIn("dash", "client-pass", "/Taxpayer.aspx");
            var b = new Browser();
            // With a wrong password the page answers without a redirect, so the message is read
            // from the reply.
            b.Submit("LoginIris.aspx", "loginid", "asha", "pwd", "wrong");
            Assert.Contains("Invalid login id password...", b.Text);
            // The older login page only redirects elsewhere, which is why the tests sign in
            // through LoginIris.aspx.
            Assert.Equal("/Account/Login", b.Get("Login.aspx").Headers.Location.OriginalString);
            // Without a signed-in session, the dashboard and each wizard page redirect to the
            // sign-in page.
            Assert.Equal("/LoginIris.aspx", b.Get("dashboard.aspx").Headers.Location.OriginalString);
            foreach (string page in new[] { "Taxpayer", "pricipalbussiness", "AdditionalBusiness", "ProprietorPartners", "PrimaryAuthorized" })
                Assert.Equal("/LoginIris.aspx", b.Get(page + ".aspx").Headers.Location?.OriginalString);
        }

        [Fact]
        public void ForgotPasswordMailsALinkThatSetsANewPasswordInEitherSkin()
        {
            var b = new Browser();
            // The reset link goes to the address stored for admin 2, and its query carries the
            // user name that the page then shows prefilled.
            string mail = MailTo("kiran@example.com", () => b.Submit("Forgot.aspx", "uid", "kiran"));
            Assert.Contains("Reset Password link succesfully sent", b.Text);
            Assert.StartsWith("partyregistration.aspx?uname=", Link(mail));
            Assert.Contains("value=\"kiran\"", b.Page(Link(mail)));
            // The new password and its confirmation match, and the SignedIn call below proves the
            // change works.
            b.Submit(Link(mail), "pwd", "new-pass", "pwd1", "new-pass");
            Assert.Contains("You've successfully changed your password.", b.Text);
            Browser.SignedIn("kiran", "new-pass");

            // The Iris forgot page links to the Iris registration page, and it serves an employee
            // login as well as an admin.
            mail = MailTo("mohan@example.com", () => b.Submit("ForgotIris.aspx", "uid", "mohan"));
            Assert.StartsWith("partyregistrationiris.aspx?uname=", Link(mail));
            b.Submit(Link(mail), "pwd", "emp-new", "pwd1", "emp-new");
            Browser.SignedIn("mohan", "emp-new");

            // An unknown user gets a message and no mail.
            b.Submit("Forgot.aspx", "uid", "nobody");
            Assert.Contains("Invalid User ID...", b.Text);
        }

        [Fact]
        public void ChangePasswordSetsTheSignedInUsersPasswordInEitherSkin()
        {
            // The client changes its password in both skins, and the second change restores
            // client-pass so that later tests that sign in as dash still succeed.
            var b = Browser.SignedIn("dash", "client-pass", "/Taxpayer.aspx");
            // A successful change redirects to the dashboard.
            Assert.Equal("/dashboard.aspx", b.Submit("changepassword.aspx", "newPassword", "client-2", "btnChange", "Change password").Headers.Location.OriginalString);
            Assert.Equal("client-2", Sql("SELECT password FROM partymasterlogin WHERE username = 'dash'"));
            b.Submit("changepasswordiris.aspx", "newPassword", "client-pass", "btnChange", "Change password");
            Assert.Equal("client-pass", Sql("SELECT password FROM partymasterlogin WHERE username = 'dash'"));
            // A visitor who is not signed in is sent to sign in instead of reaching the change
            // page.
            Assert.Equal("/LoginIris.aspx", new Browser().Get("changepasswordiris.aspx").Headers.Location.OriginalString);
        }

        [Fact]
        public void SignUpChecksTheCaptchaAndTheNameAndCreatesTheLogin()
        {
            var b = new Browser();
            // With a wrong captcha code nothing is saved, which the empty query result shows.
            b.Submit("signup.aspx", "uid", "newbie", "pwd", "pw1", "txtemail", "newbie@example.com", "txt_captcha", "WRONG");
            Assert.Contains("Invalid Captcha", b.Text);
            Assert.Equal("", Sql("SELECT Id FROM partymasterlogin WHERE username = 'newbie'"));

            // Reads the code that the page shows in its Captcha1 span and posts it back.
            string code = Regex.Match(b.Page("signup.aspx"), "<span id=\"Captcha1\">(\\w+)</span>").Groups[1].Value;
            b.PostBack("signup.aspx", "uid", "newbie", "pwd", "pw1", "txtemail", "newbie@example.com", "txt_captcha", code);
            Assert.Contains("<div id=\"msform\" style=\"display:block;\">", b.LastPage);
            // A new login has party and premises 0 until a party is linked, and its mail address
            // sits in tempemail, joined by the login's id.
            Assert.Equal("pw1\t0\t0\tnewbie@example.com", Sql("SELECT l.password, l.partyid, l.premiseid, t.email FROM partymasterlogin l JOIN tempemail t ON t.partyidloginid = l.Id WHERE l.username = 'newbie'"));

            code = Regex.Match(b.Page("signup.aspx"), "<span id=\"Captcha1\">(\\w+)</span>").Groups[1].Value;
            // A lower-cased code still gets past the captcha, since the refusal names the login
            // id; a second sign-up with an existing id is refused.
            b.PostBack("signup.aspx", "uid", "newbie", "pwd", "pw2", "txtemail", "other@example.com", "txt_captcha", code.ToLower());
            Assert.Contains("Login id exist.", b.Text);

            // An account made by sign-up can also reset its password, and the link goes to the
            // Iris page.
            string mail = MailTo("newbie@example.com", () => new Browser().Submit("ForgotIris.aspx", "uid", "newbie"));
            Assert.StartsWith("partyregistrationiris.aspx?uname=", Link(mail));
        }

        [Fact]
        public void ApprovingAClientAddsAPremisesAndMailsALinkThatCreatesItsLogin()
        {
            var b = Browser.SignedIn();
            // The approve link in party 2's dashboard row both adds a premises and mails the
            // party's address.
            string mail = MailTo("mills@example.com", () => b.Click("dashboard.aspx", "Upload Mills", "approve"));
            // The newest premises of party 2 is the one that approval added, after seeded premises
            // 2.
            string premise = Sql("SELECT MAX(ID) FROM partypremise WHERE PartyMasterID = 2");
            Assert.Equal("Upload Mills", Sql("SELECT PremiseName FROM partypremise WHERE ID = (SELECT MAX(ID) FROM partypremise WHERE PartyMasterID = 2)"));

            var client = new Browser();
            client.Submit(Link(mail), "uid", "mills", "pwd", "mills-pw", "pwd1", "mills-pw");
            Assert.Contains("login id created successfully", client.Text);
            // The created login is bound to party 2 and to the premises that approval added.
            Assert.Equal("2\t" + premise, Sql("SELECT partyid, premiseid FROM partymasterlogin WHERE username = 'mills'"));
            // Once the login exists, opening the mailed link again redirects to login.aspx with
            // the user name.
            Assert.StartsWith("/login.aspx?uname=", client.Get(Link(mail)).Headers.Location.OriginalString);
            Browser.SignedIn("mills", "mills-pw", "/Taxpayer.aspx");
        }
        [Fact]
        public void TheDashboardOpensAPartyToEditAndDeletesOne()
        {
            var b = Browser.SignedIn();
            // EditPart redirects to PartyMaster.aspx with the party's id in the query.
            Assert.Equal("/PartyMaster.aspx?Id=1", b.Click("dashboard.aspx", "Dash Traders", "EditPart").Headers.Location.OriginalString);
            Assert.Contains("value=\"07AAACD1234E1Z5\"", b.Page("PartyMaster.aspx?Id=1"));
            AddClient(b, "Gone Stores", "AAACG1234E", "gone@example.com", "gone");
            string gone = Sql("SELECT ID FROM partymaster WHERE PartyName = 'Gone Stores'");
            // The cell markup matches the row whose name cell holds exactly that name.
            b.Click("dashboard.aspx", "<td>Gone Stores</td>", "DelPart");
            Assert.Equal("", Sql("SELECT ID FROM partymaster WHERE PartyName = 'Gone Stores'"));
            // The next client gets an ID of its own, so the deleted one's premises stay out of its rows.
            AddClient(b, "Next Stores", "AAACH1234E", "next@example.com", "next");
            // The ids are compared as the strings the query returns.
            Assert.NotEqual(gone, Sql("SELECT ID FROM partymaster WHERE PartyName = 'Next Stores'"));
            Assert.DoesNotContain("<td>Gone Stores</td>", b.Page("dashboard.aspx"));
        }

        [Fact]
        public void ThePartyStatusListShowsUploadedVerifiedAndTheShareCompleted()
        {
            var b = Browser.SignedIn("ravi", "emp-pass");
            // Party 2 shows Uploaded from its gstpartyregistred row, party 3 shows Verified from
            // its verificationgst row, and party 1, which is verified, shows a completion share.
            b.Page("WebForm15.aspx");
            Assert.Contains("Upload Mills Upload Mills 09AAACU1234E1Z5 Uploaded", b.Text);
            Assert.Contains("Checked Agencies Checked Agencies 07AAACC1234E1Z5 Verified", b.Text);
            Assert.Contains("Dash Traders Dash Traders 07AAACD1234E1Z5 35% Completed", b.Text);
        }

        [Fact]
        public void APartyIsAddedWithItsLinkMailedAndEditedWithItsProvisionalNumberChecked()
        {
            var b = Browser.SignedIn();
            // Adding the party mails its own address a link to create a client login.
            string mail = MailTo("nova@example.com", () => AddClient(b, "Nova Exports", "AAACN1234E", "nova@example.com", "nova"));
            string party = Sql("SELECT ID FROM partymaster WHERE PartyName = 'Nova Exports'");
            // The premises keeps the state, ward and provisional number from the form, and keeps
            // the login name typed there in GSTLogin.
            Assert.Equal("07\tDL015\t07AAACN1234E1Z5\tnova", Sql("SELECT StateCode, WardCircle, ProvisinalNumber, GSTLogin FROM partypremise WHERE PartyMasterID = (SELECT ID FROM partymaster WHERE PartyName = 'Nova Exports')"));
            new Browser().Submit(Link(mail), "uid", "nova-client", "pwd", "n1", "pwd1", "n1");
            // The login created through the mailed link is bound to the new party's id.
            Assert.Equal(party, Sql("SELECT partyid FROM partymasterlogin WHERE username = 'nova-client'"));

            // A new party that reuses an existing provisional number is refused.
            b.Submit("PartyMaster.aspx?new=y", "pname", "Copy Exports", "drp_state", "07", "Pnumber", "07AAACN1234E1Z5", "PAN", "AAACN1234E", "btnSave", "Save");
            Assert.Contains("This provisional number is already exist....", b.Text);

            b.Click("dashboard.aspx", "Edit Agencies", "EditPart");
            // State code 09 does not match the party's state 07, so the number is refused.
            b.Submit("PartyMaster.aspx?Id=4", "Pnumber", "09AAACE1234E1Z5", "btnSave", "Save");
            Assert.Contains("Provisional Number Is not valid", b.Text);
            // The number's PAN part AAACX1234E differs from the party's PAN AAACE1234E, so it is
            // refused as well.
            b.Submit("PartyMaster.aspx?Id=4", "Pnumber", "07AAACX1234E1Z5", "btnSave", "Save");
            Assert.Contains("Provisional Number Is not valid", b.Text);
            // A save with a valid number changes the name in partymaster.
            b.Submit("PartyMaster.aspx?Id=4", "pname", "Edit Agencies Ltd", "btnSave", "Save");
            Assert.Equal("Edit Agencies Ltd", Sql("SELECT PartyName FROM partymaster WHERE ID = 4"));
        }

        [Fact]
        public void AdminsAreListedAndAddedAndADuplicateNameIsRefused()
        {
            var b = Browser.SignedIn();
            b.Submit("AdminMaster.aspx", "name", "Meera Iyer", "desig", "Manager", "logName", "meera", "pwd", "m1", "confPass", "m1", "emailid", "meera@example.com", "btnSave", "Save");
            // A successful save alerts and sends the browser on to the admin list.
            Assert.Contains("alert(\"Data has been saved sucessfully !!!\"); window.location.href = \"AdminMasterList.aspx\";", b.LastPage);
            b.Page("AdminMasterList.aspx");
            Assert.Contains("Meera Iyer Manager meera meera@example.com Edit", b.Text);
            // The new admin can sign in at once with the saved password.
            Browser.SignedIn("meera", "m1");
            // The same admin name is refused even under a new login name.
            b.Submit("AdminMaster.aspx", "name", "Meera Iyer", "logName", "meera2", "pwd", "m1", "confPass", "m1", "btnSave", "Save");
            Assert.Contains("Admin name already exists .", b.Text);
            // The same login name is refused even under a new admin name.
            b.Submit("AdminMaster.aspx", "name", "Meera Two", "logName", "meera", "pwd", "m1", "confPass", "m1", "btnSave", "Save");
            Assert.Contains("Login name already exists .", b.Text);
        }

        [Fact]
        public void EmployeesAreListedAndAddedAndADuplicateNameIsRefused()
        {
            var b = Browser.SignedIn();
            b.Submit("EmployeeMaster.aspx", "name", "Sunil Das", "logName", "sunil", "pwd", "s1", "confPass", "s1", "emailid", "sunil@example.com", "Mob", "9800000003", "btnSave", "Save");
            // A successful save shows the saved alert.
            Assert.Contains("alert(\"Data has been saved sucessfully !!!\")", b.LastPage);
            b.Page("EmployeeMasterList.aspx");
            Assert.Contains("Sunil Das sunil 9800000003 sunil@example.com Edit", b.Text);
            // The new employee can sign in at once.
            Browser.SignedIn("sunil", "s1");
            // The same employee name is refused even under a new login name.
            b.Submit("EmployeeMaster.aspx", "name", "Sunil Das", "logName", "sunil2", "pwd", "s1", "confPass", "s1", "btnSave", "Save");
            Assert.Contains("Employee name already exists .", b.Text);
        }

        [Fact]
        public void TheWebServiceChecksAnAdminAndACode()
        {
            var b = new Browser();
            // Posts the fields to the asmx method and returns its XML reply, which the asserts
            // match by value and element type.
            string Call(string method, params string[] fields) => b.Post("WebService1.asmx/" + method, fields).Content.ReadAsStringAsync().Result;
            // Isvaidadmin answers 1 for a right name and password, 0 for a wrong password, and -1
            // for a different seccode.
            Assert.Contains(">1</double>", Call("Isvaidadmin", "compid", "15", "uname", "asha", "paswd", "secret", "seccode", "YOUR_SECURITY_CODE"));
            Assert.Contains(">0</double>", Call("Isvaidadmin", "compid", "15", "uname", "asha", "paswd", "wrong", "seccode", "YOUR_SECURITY_CODE"));
            Assert.Contains(">-1</double>", Call("Isvaidadmin", "compid", "15", "uname", "asha", "paswd", "secret", "seccode", "other"));
            // validateuser accepts the code seeded in guidgenerator and rejects any other code.
            Assert.Contains(">true</boolean>", Call("validateuser", "guid", "code-015", "seccode", "YOUR_SECURITY_CODE", "compid", "15"));
            Assert.Contains(">false</boolean>", Call("validateuser", "guid", "code-999", "seccode", "YOUR_SECURITY_CODE", "compid", "15"));
        }

        [Fact]
        public void ImageCheckShowsTheUploadedImage()
        {
            var b = new Browser();
            b.Page("ImageCheck.aspx");
            // Posts only the file, with no other field set.
            b.PostFiles("ImageCheck.aspx", new[] { "AsyncUpload1", "me.png" });
            // The page shows the upload inline as base64 of exactly the bytes PostFiles sent.
            Assert.Contains("src=\"data:image;base64," + Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("file me.png")) + "\"", b.LastPage);
        }
    }
}
