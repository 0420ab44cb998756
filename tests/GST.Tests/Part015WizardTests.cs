/*
 * Walks a client through the registration wizard and checks what each save writes to comp15 and to
 * the site's Document folders; it also covers the premises page, the tax portal's calls and the
 * Excel import. NewClient writes a party, premises and login with a single id straight into MySQL,
 * so each test starts from a known client; the tests then sign in as that client and post each
 * page with Browser. SavedAndSentTo, Message and Captcha read results back from the last page, and
 * Captcha takes the code the portal service writes into the JPEG's comment segment.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using MySql.Data.MySqlClient;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 015_GstRegistration's registration wizard, premises, tax portal and Excel import, over HTTP as Part015Tests: the
    /// portal is the stand-in stubs/GstPortal (127.0.0.1:8094, which 015_GstRegistration/start starts), which keeps the
    /// registrations posted to it in PortalFolder.
    /// </summary>
    public partial class Part015Tests
    {
        /// <summary>
        /// The portal keeps each registration posted to it as one JSON file here, and a test finds
        /// its file by the ARN.
        /// </summary>
        const string PortalFolder = "/tmp/gst-portal/registration";
        /// <summary>
        /// Uploads land under this folder's Document and clientdocument folders and errors land in
        /// its log.txt, so tests read them back from here.
        /// </summary>
        static readonly string Site = Path.Combine(Repo.Root, "015_GstRegistration", "src");

        /// <summary>A client as the admin adds it (party and premises in Delhi of this id, login "login" / "wiz-pw"), with nothing else
        /// (the class's setup empties the tables of the registration's sections).</summary>
        static void NewClient(int id, string login, int constitution)
        {
            // Writes rows directly rather than through the pages, so each test gets a client with
            // a fixed id.
            using (var connection = new MySqlConnection("Server=127.0.0.1;Uid=root;Pwd=gst;Database=comp15"))
            {
                connection.Open();
                // Deleting rows with this id or login first lets the inserts succeed even when
                // they already exist. Party, premises and login all share the id, so id 30 gives
                // party 30, premises 30 and login 30.
                var command = new MySqlCommand(@"DELETE FROM partymaster WHERE ID = @id; DELETE FROM partypremise WHERE ID = @id OR PartyMasterID = @id;
DELETE FROM partymasterlogin WHERE Id = @id OR username = @login;
INSERT INTO partymaster (ID, PartyName, PANNo, statecode, email, mobileno, Delflag, ConstitutionMasterID) VALUES
 (@id, @name, @pan, '07', @email, '9855555555', 0, @constitution);
INSERT INTO partypremise (ID, PartyMasterID, PremiseName, StateCode, ProvisinalNumber, Delflag) VALUES (@id, @id, @name, '07', @number, 0);
INSERT INTO partymasterlogin (Id, username, password, partyid, premiseid) VALUES (@id, @login, 'wiz-pw', @id, @id);", connection);
                command.Parameters.AddWithValue("@id", id);
                command.Parameters.AddWithValue("@login", login);
                // The tests pass 9 for a company and 8 for a proprietor, and the validation rules
                // depend on that value.
                command.Parameters.AddWithValue("@constitution", constitution);
                command.Parameters.AddWithValue("@name", "Client " + id);
                // The PAN and provisional number come from the id padded to four digits: id 35
                // gives AAACW0035E and 07AAACW0035E1Z5.
                command.Parameters.AddWithValue("@pan", $"AAACW{id:D4}E");
                command.Parameters.AddWithValue("@email", $"client{id}@example.com");
                command.Parameters.AddWithValue("@number", $"07AAACW{id:D4}E1Z5");
                command.ExecuteNonQuery();
            }
        }

        /// <summary>The page a save sent the browser on to ("Data has been saved." and the next page).</summary>
        static string SavedAndSentTo(Browser b) => Regex.Match(b.LastPage, "alert\\(\"Data has been saved.\"\\); window.location.href = \"([^\"]*)\"").Groups[1].Value;

        /// <summary>The code of the portal's captcha on the page, read from the image's comment (the stand-in writes it there).</summary>
        static string Captcha(Browser b)
        {
            // Decodes the base64 data URI of the captcha image on the page.
            byte[] jpeg = Convert.FromBase64String(Regex.Match(b.LastPage, "src=\"data:image/jpeg;base64,([^\"]+)\"").Groups[1].Value);
            // A JPEG begins with FF D8, so FF FE at bytes 2 and 3 means its first segment is a
            // comment.
            Assert.True(jpeg[2] == 0xFF && jpeg[3] == 0xFE, "no comment in the captcha");
            // Bytes 4 and 5 hold the segment length, which counts those two bytes, so the text
            // runs for the length minus 2 from offset 6; a length of 8 gives six characters. Only
            // byte 5 is read, which is enough for a length under 256.
            return Encoding.ASCII.GetString(jpeg, 6, jpeg[5] - 2);
        }

        /// <summary>
        /// Returns the text inside the element with this id, up to its first inner tag,
        /// HTML-decoded; a missing id gives an empty string.
        /// </summary>
        static string Message(Browser b, string label) => WebUtility.HtmlDecode(Regex.Match(b.LastPage, "id=\"" + label + "\"[^>]*>([^<]*)<").Groups[1].Value);

        /// <summary>Adds the premises' primary authorized signatory (Asha Verma) on its page, with a photo and, if asked, the
        /// letter of authorisation.</summary>
        static void AddSignatory(Browser b, string pan, bool letter)
        {
            // Picks the state in a first post, then posts the signatory's form on the page that
            // answers.
            b.Submit("PrimaryAuthorized.aspx", "drp_state", "07");
            // With the letter, FileUpload2 carries it and the document type is LOAU; without it
            // the type stays 0, which leaves a company's signatory unverified.
            b.PostFiles("PrimaryAuthorized.aspx", letter ? new[] { "FileUpload1", "asha.jpg", "FileUpload2", "authority.pdf" } : new[] { "FileUpload1", "asha.jpg" },
                "chk_Primary", "on", "txt_FirstName", "Asha", "txt_LastName", "Verma", "txt_FH_FN", "Suresh", "txt_DOB", "02-01-1980", "gender", "rdo_FeMale",
                "txt_Mobile", "9811100001", "txt_Email", "asha@wizard.example.com", "txt_Designation", "Director", "txt_PAN", pan, "txt_Flat", "9", "txt_Road", "Ring Road",
                "txt_Village", "Lajpat Nagar", "drp_Dis", "DLSD", "txt_Pincode", "110024", "drp_docType", letter ? "LOAU" : "0", "btnNext", "Save and continue");
        }

        [Fact]
        public void AClientWalksTheWizardSavingEachStepUntilValidateFormFindsNoGap()
        {
            // Constitution 9 makes this client a company, so it needs a CIN registration and a
            // letter of authorisation.
            NewClient(30, "wizard", 9);
            var b = Browser.SignedIn("wizard", "wiz-pw", "/Taxpayer.aspx");
            b.Page("Taxpayer.aspx");
            // Each step posts its proof file. A save that passes the checks alerts and redirects
            // to the next step, and SavedAndSentTo reads that step's address.
            b.PostFiles("Taxpayer.aspx", new[] { "file_Proof", "incorporation.pdf" }, "txt_legalname1", "Wizard Traders Pvt Ltd", "txt_tradename", "Wizard",
                "drp_constitution", "9", "drp_Ward", "DL001", "drp_Proof", "REGC", "ddlRegType", "cin", "regno", "U12345DL2017PTC123456", "dtReg", "01-04-2017", "btnNext", "Save");
            Assert.Equal("pricipalbussiness.aspx", SavedAndSentTo(b));
            string proof = Sql("SELECT DocumentPath FROM partymaster WHERE ID = 30");
            Assert.Equal("Wizard Traders Pvt Ltd\tREGC\t1", Sql("SELECT LegalNameasperState, TypeOfDocument, IsVerified FROM partymaster WHERE ID = 30"));
            // The stored path is a file name under Document/ConstitutionProof, and its content is
            // the text PostFiles uploaded.
            Assert.Equal("file incorporation.pdf", File.ReadAllText(Path.Combine(Site, "Document", "ConstitutionProof", proof)));
            // The registration date is stored as eight digits, year then month then day.
            Assert.Equal("cin\t20170401", Sql("SELECT RegistrationType, RegistrationDate FROM existingregistration WHERE PartyMasterID = 30"));

            b.Page("pricipalbussiness.aspx");
            // NameOf finds the checkbox whose value is RET in the nature-of-business list, and
            // posting its name ticks it.
            b.PostFiles("pricipalbussiness.aspx", new[] { "file_Proof", "bill.pdf" }, "txtBuilding", "12", "txtRoad", "Ring Road", "txtLocality", "Lajpat Nagar",
                "drp_Dis", "DLSD", "txtPin", "110024", "txtOfficeEmail", "office@wizard.example.com", "txtMobile", "9855555555", "drp_Possession", "OWN",
                "drp_DocType", "ELCB", b.NameOf("RET"), "RET", "btnNext", "Save");
            Assert.Equal("AdditionalBusiness.aspx", SavedAndSentTo(b));
            // The save writes the address and possession onto the premises, marks it verified, and
            // adds one nature-of-business row.
            Assert.Equal("Ring Road\tDLSD\t110024\tOWN\t1\tRET", Sql("SELECT p.Street, p.City, p.PIN, p.NatureofPossessionID, p.IsVerified, n.NatureofBusinessId FROM partypremise p JOIN partypremisenaturebusiness n ON n.PartyPremiseId = p.ID WHERE p.ID = 30"));

            b.Page("AdditionalBusiness.aspx");
            // Ticks natures 2 and 4, which then come back as "2,4" for the single additional
            // place.
            b.PostBack("AdditionalBusiness.aspx", "txtBuildingNo", "7", "txtRoad", "Mall Road", "txtArea", "Civil Lines", "drp_Dis", "DLND", "txtPinCode", "110054",
                "txtEmail", "depot@wizard.example.com", "txtMobile", "9855555556", "ddlPossession", "2", b.NameOf("2"), "2", b.NameOf("4"), "4", "btnSaveContinue", "Save and continue");
            Assert.Equal("GoodsServicessupplied.aspx", SavedAndSentTo(b));
            Assert.Equal("Mall Road\t1\t2,4", Sql("SELECT StreetRoad, IsVerified, GROUP_CONCAT(NatureBusinessID ORDER BY NatureBusinessID) FROM partyadditionalplace p JOIN additionalplacebusiness b ON b.AdditionalPlaceID = p.ID WHERE PartyID = 30 GROUP BY p.ID"));

            // GetData is the page method behind the search box; the partial code 847 finds product
            // 8471.
            Assert.Contains("\"ProductCode\":\"8471\"", b.Call("GoodsServicessupplied.aspx", "GetData", new { hsn = "847" }));
            // GetHSNCode lists the codes under 8471. The test picks one and posts its code and
            // description in the hidden fields that the page's script fills.
            var hsn = Newtonsoft.Json.Linq.JArray.Parse(b.Call("GoodsServicessupplied.aspx", "GetHSNCode", new { hsnCode = "8471" })).First(h => (string)h["HSN_Code"] == "84713010");
            b.Page("GoodsServicessupplied.aspx");
            // The service name's ^^^ is saved as a comma, as the assert below shows.
            b.PostBack("GoodsServicessupplied.aspx", "hdnGoodsCode", (string)hsn["HSN_Code"], "hdnGoodsName", (string)hsn["Description"],
                "hdnCode", "998713", "hdnName", "Maintenance^^^ repair of computers", "btnSaveContinue", "Save and continue");
            Assert.Equal("BankAccountDetail.aspx", SavedAndSentTo(b));
            // Goods keep their code in HSNCode and services in SACCode, so IFNULL reads whichever
            // is set.
            Assert.Equal("Goods\t84713010\tPersonal computers\t1\nService\t998713\tMaintenance, repair of computers\t1",
                Sql("SELECT Type, IFNULL(HSNCode, SACCode), Name, IsVerified FROM goodsservicemaster WHERE PartyId = 30 ORDER BY Type"));

            // BankData joins the branch address and the bank name with ++++, and accepts the IFSC
            // in lower case.
            Assert.Equal("11 Sansad Marg, New Delhi 110001 ++++ State Bank of India", b.Call("BankAccountDetail.aspx", "BankData", new { ifsc = "sbin0000691" }));
            // Looks up the branch in a first post; the following post saves from the page that
            // answers.
            b.Submit("BankAccountDetail.aspx", "txtIFSCCode", "sbin0000691", "btnGetAddress", "Find the branch");
            b.PostFiles("BankAccountDetail.aspx", new[] { "fluplddoc", "statement.pdf" }, "txtAccNo", "00112233445566", "ddl_AccType", "CUR", "ddlDocumentType", "BANS", "btnSaveContinue", "Save and continue");
            Assert.Equal("ProprietorPartners.aspx", SavedAndSentTo(b));
            // The IFSC is stored upper-cased, along with the bank name and address found for it.
            Assert.Equal("SBIN0000691\tState Bank of India\t11 Sansad Marg, New Delhi 110001\t1", Sql("SELECT IFSCCode, BankName, BankAddress, IsVerified FROM bankaccountdetail WHERE PartyID = 30"));

            b.Submit("ProprietorPartners.aspx", "drp_state", "07");
            // This adds the company's director; its photo is the only file the step needs.
            b.PostFiles("ProprietorPartners.aspx", new[] { "FileUpload1", "ravi.jpg" }, "txt_FirstName", "Ravi", "txt_LastName", "Sharma", "txt_FH_FN", "Mohan",
                "txt_DOB", "15-08-1975", "gender", "rdo_Male", "txt_Mobile", "9811100000", "txt_Designation", "Director", "txt_PAN", "ABCPS1234K", "txt_Flat", "4",
                "txt_Road", "Ring Road", "txt_Village", "Lajpat Nagar", "drp_Dis", "DLSD", "txt_Pincode", "110024", "btnNext", "Save and continue");
            Assert.Equal("PrimaryAuthorized.aspx", SavedAndSentTo(b));

            AddSignatory(b, "ABCPV1234L", true);
            Assert.Equal("Verification.aspx", SavedAndSentTo(b));
            // The partner is KMPType 0 with no document type, and the signatory is KMPType 1 with
            // LOAU; both are verified.
            Assert.Equal("0\tRavi\t1\t\n1\tAsha\t1\tLOAU", Sql("SELECT k.KMPType, k.FirstName, k.IsVerified, IFNULL(d.DocType, '') FROM kmp k JOIN documentmaster d ON d.kmpid = k.ID WHERE k.PartyMasterID = 30 ORDER BY k.KMPType"));
            string letter = Sql("SELECT d.filepdf FROM kmp k JOIN documentmaster d ON d.kmpid = k.ID WHERE k.PartyMasterID = 30 AND k.KMPType = 1");
            // The letter's file name is stored in documentmaster and the file is kept under
            // Document/PrimaryAuthorized.
            Assert.Equal("file authority.pdf", File.ReadAllText(Path.Combine(Site, "Document", "PrimaryAuthorized", letter)));

            // The option text is first and last name with two spaces between them and the PAN in
            // encoded angle brackets; its value is the kmp id.
            string signatory = Regex.Match(b.Page("Verification.aspx"), "<option value=\"(\\d+)\">Asha  Verma&lt;ABCPV1234L&gt;</option>").Groups[1].Value;
            // Ticking the confirmation and saving marks the verification as accepted, verified and
            // validated.
            b.PostBack("Verification.aspx", "chk_Confirm", "on", "drp_Name", signatory, "txt_Place", "New Delhi", "txt_Designation", "Director", "btnAdd", "Save");
            Assert.Contains("showMessage('Data has been saved.', 'success');", b.LastPage);
            Assert.Equal("1\t1\t1", Sql("SELECT IsAccept, IsVerified, IsValidated FROM verificationgst WHERE PartyMasterID = 30"));

            // With every section done, Taxpayer.aspx shows eight check images whose ids start with
            // ctl00_img_.
            Assert.Equal(8, Regex.Matches(b.Page("Taxpayer.aspx"), "<img src=\"images/fa-check-gray.png\" id=\"ctl00_img_").Count);
            // With no gaps left, ValidateForm redirects to the upload page with urlPost=validate.
            Assert.Equal("/UploadData.aspx?urlPost=validate", b.Get("ValidateForm.aspx").Headers.Location.OriginalString);
        }

        [Fact]
        public void ASectionIsVerifiedOnlyWhenItsValidationRulesHold()
        {
            NewClient(31, "rules", 9);
            var b = Browser.SignedIn("rules", "wiz-pw", "/Taxpayer.aspx");
            string[] proof = { "file_Proof", "incorporation.pdf" };
            b.Page("Taxpayer.aspx");
            b.PostFiles("Taxpayer.aspx", proof, "txt_legalname1", "Rules Pvt Ltd", "drp_constitution", "9", "drp_Ward", "DL001", "drp_Proof", "REGC",
                "ddlRegType", "svat", "regno", "12345", "dtReg", "01-04-2017", "btnNext", "Save");
            // A TIN of 12345 is refused with this message shown in the page's msg label.
            Assert.Equal("Registration number of TIN under Value Added Tax is not valid.", Message(b, "ctl00_ContentPlaceHolder1_msg"));
            b.Page("Taxpayer.aspx");
            b.PostFiles("Taxpayer.aspx", proof, "txt_legalname1", "Rules Pvt Ltd", "drp_constitution", "9", "drp_Ward", "DL001", "drp_Proof", "REGC",
                "ddlRegType", "svat", "regno", "07123456789", "dtReg", "01-04-2017", "btnNext", "Save");
            Assert.Equal("0", Sql("SELECT IsVerified FROM partymaster WHERE ID = 31"));     // a company needs its CIN
            b.Page("Taxpayer.aspx");
            // Several registrations post as comma-joined values in the same fields, one entry for
            // each type; with the CIN added, the section is verified and both rows are saved.
            b.PostBack("Taxpayer.aspx", "ddlRegType", "svat,cin", "regno", "07123456789,U12345DL2017PTC123456", "dtReg", "01-04-2017,01-04-2017", "btnNext", "Save");
            Assert.Equal("1	2", Sql("SELECT IsVerified, (SELECT COUNT(*) FROM existingregistration WHERE PartyMasterID = 31) FROM partymaster WHERE ID = 31"));
            b.Page("Taxpayer.aspx");
            b.PostBack("Taxpayer.aspx", "ddlRegType", "svat,cin", "regno", "12345,U12345DL2017PTC123456", "dtReg", "01-04-2017,01-04-2017", "btnNext", "Save");
            Assert.Equal("2", Sql("SELECT COUNT(*) FROM existingregistration WHERE PartyMasterID = 31"));   // a refused save keeps them
            b.Page("Taxpayer.aspx");
            b.PostBack("Taxpayer.aspx", "drp_state", "09", "ddlRegType", "svat,cin", "regno", "07123456789,U12345DL2017PTC123456", "dtReg", "01-04-2017,01-04-2017", "btnNext", "Save");
            Assert.Contains("<option selected=\"selected\" value=\"09\">", b.Page("Taxpayer.aspx"));     // a changed state shows again

            AddSignatory(b, "ABCPV1234L", false);       // a company's signatory needs the letter of authorisation
            Assert.Equal("0", Sql("SELECT IsVerified FROM kmp WHERE PartyMasterID = 31"));
            NewClient(32, "proprietor", 8);
            var p = Browser.SignedIn("proprietor", "wiz-pw", "/Taxpayer.aspx");
            AddSignatory(p, "ABCPV1234L", false);       // a proprietor's does not
            Assert.Equal("1", Sql("SELECT IsVerified FROM kmp WHERE PartyMasterID = 32"));

            string signatory = Regex.Match(b.Page("Verification.aspx"), "<option value=\"(\\d+)\">Asha").Groups[1].Value;
            b.PostBack("Verification.aspx", "drp_Name", signatory, "txt_Place", "New Delhi", "txt_Designation", "Director", "btnAdd", "Save");
            Assert.Equal("0\t0\t0", Sql("SELECT IsAccept, IsVerified, IsValidated FROM verificationgst WHERE PartyMasterID = 31"));   // not accepted
        }

        [Fact]
        public void ValidateFormListsTheGapsOfEachSectionAndOpensItsPage()
        {
            NewClient(33, "gaps", 9);
            var b = Browser.SignedIn("gaps", "wiz-pw", "/Taxpayer.aspx");
            b.Page("ValidateForm.aspx");
            // Each missing section is listed with its missing fields, its page and an Open link; a
            // fresh client lacks most of them.
            Assert.Contains("Taxpayer Detail Legal Name of Business (as per current tax Act), Ward Name, Existing Registration, Type Of Document, Document Path Taxpayer.aspx Open", b.Text);
            Assert.Contains("Principal Places of Business Building No. / Flat No., Road / Street, Locality / Village, City, PIN Code", b.Text);
            Assert.Contains("Goods And Services Enter Goods Or Services GoodsServicessupplied.aspx Open", b.Text);
            Assert.Contains("Primary Authorized Signatory Enter Primary Authorized Signatory PrimaryAuthorized.aspx Open", b.Text);
            Assert.Contains("Verification Enter Verification Details Verification.aspx Open", b.Text);
            Assert.DoesNotContain("AdditionalBusiness.aspx", b.Text);      // no additional place is no gap

            // The radwindow command of the section's row opens its page in an iframe, with
            // url=Validate in the query.
            b.Click("ValidateForm.aspx", "Taxpayer Detail", "radwindow");
            Assert.Contains("<iframe src=\"/Taxpayer.aspx?url=Validate\">", b.LastPage);
            // In validate mode the page outlines missing fields in red, drp_Proof among them.
            Assert.Matches("<select name=\"ctl00\\$ContentPlaceHolder1\\$drp_Proof\"[^>]*style=\"border:1px solid red;\"", b.Page("Taxpayer.aspx?url=Validate"));
        }

        [Fact]
        public void APremisesIsAddedInAnotherStateWithAWardFromThePortal()
        {
            NewClient(34, "premises", 9);
            var b = Browser.SignedIn();
            // Finds the client's row and the name of its chkId checkbox, so that exactly that
            // party is posted as selected.
            string select = Regex.Match(Regex.Split(b.Page("dashboard.aspx"), "<tr>").First(r => r.Contains("Client 34")), "name=\"([^\"]*chkId)\"").Groups[1].Value;
            Assert.Equal("/PartyPremises.aspx", b.PostBack("dashboard.aspx", select, "on", "btnSave", "New premises in another state").Headers.Location.OriginalString);
            b.Submit("PartyPremises.aspx", "drp_state", "07");
            // A party cannot get a second premises in a state it already has one in.
            Assert.Equal("Party has already premise related to this state.!!!", Message(b, "msg"));
            b.PostBack("PartyPremises.aspx", "drp_state", "09");
            // Choosing state 09 fills the ward list, offering Lucknow Sector 4.
            Assert.Contains("<option value=\"Lucknow Sector 4\">Lucknow Sector 4</option>", b.LastPage);
            // Saving the new premises mails the party's address a registration link for it.
            string mail = MailTo("client34@example.com", () => b.PostBack("PartyPremises.aspx", "drp_ward", "Lucknow Sector 4", "txt_ProvisinalNumber", "09AAACW0034E1Z5", "btnSave", "Save"));
            Assert.Equal("Data has been saved.", Message(b, "msg"));
            Assert.StartsWith("partyregistration.aspx?id=", Link(mail));

            b.PostBack("PartyPremises.aspx", "drp_state", "27", "chkIsCenter", "on");      // under the central jurisdiction: codes from gstmaster
            // Each choice fills the next list, so commissionerate, division and range are posted
            // in that order.
            b.PostBack("PartyPremises.aspx", "drp_CommCode", "DLN");
            b.PostBack("PartyPremises.aspx", "drp_Division", "DLN1");
            b.PostBack("PartyPremises.aspx", "drp_Range", "DLN1A", "txt_ProvisinalNumber", "27AAACW0034E1Z5", "btnSave", "Save");
            // A state premises keeps its ward in WardCircle, and a central one keeps its three
            // codes; ID <> 34 leaves out the premises NewClient made.
            Assert.Equal("09\tLucknow Sector 4\t0\tClient 34\n27\tDLN DLN1 DLN1A\t1\tClient 34", Sql("SELECT StateCode, IF(IsUnderCenterJuris = 1, CONCAT_WS(' ', CommissionerateCode, DivisionCode, RangeCode), WardCircle), IsUnderCenterJuris, PremiseName FROM partypremise WHERE PartyMasterID = 34 AND ID <> 34 ORDER BY StateCode"));
        }

        [Fact]
        public void ARegistrationIsPostedToThePortalAndItsStatusSavedByPan()
        {
            NewClient(35, "portal", 9);
            // Fills in the address, since the posted registration carries the street and PIN,
            // which are checked below.
            Sql("UPDATE partypremise SET BuildingNumber = '12', Street = 'Ring Road', City = 'DLSD', PIN = 110024 WHERE ID = 35");
            var client = Browser.SignedIn("portal", "wiz-pw", "/Taxpayer.aspx");
            client.Page("postTest.aspx");
            // The captcha is accepted in lower case.
            client.PostBack("postTest.aspx", "txtCaptcha", Captcha(client).ToLower(), "btnPost", "Post the registration");
            // The ARN must be AA, the state code 07 and thirteen digits; anything else leaves arn
            // empty and fails the next assert.
            string arn = Regex.Match(Message(client, "ctl00_ContentPlaceHolder1_lblMsg"), "^Registration submitted. ARN: (AA07\\d{13})$").Groups[1].Value;
            Assert.NotEqual("", arn);
            var kept = Newtonsoft.Json.Linq.JObject.Parse(Directory.GetFiles(PortalFolder).Select(File.ReadAllText).Single(f => f.Contains(arn)));
            // The kept JSON has the PAN, PVT for a company, and the street and PIN set above.
            Assert.Equal("AAACW0035E\tPVT\tRing Road\t110024", string.Join("\t", kept["pan"], kept["ctb"], kept["pradr"]["add"]["st"], kept["pradr"]["add"]["pncd"]));

            var admin = Browser.SignedIn();
            admin.Page("LiveStatus.aspx?party=35&premise=35");
            // The admin's check shows the portal's status for the premises' ARN.
            admin.PostBack("LiveStatus.aspx?party=35&premise=35", "txtCaptcha", Captcha(admin), "btnUpdateStatus", "Check");
            Assert.Equal("ARN " + arn + ": Pending for Processing", Message(admin, "lblMsg"));
            // The status is also saved on the premises, dated today.
            Assert.Equal("ARN " + arn + ": Pending for Processing\t1", Sql("SELECT LiveStatus, DATE(LiveStatusDate) = CURDATE() FROM partypremise WHERE ID = 35"));
            client.Page("LiveStatus.aspx?party=35&premise=35");
            client.PostBack("LiveStatus.aspx?party=35&premise=35", "txtCaptcha", Captcha(client), "btnUpdateStatus", "Check");
            // The client can check the status of its own premises.
            Assert.Equal("ARN " + arn + ": Pending for Processing", Message(client, "lblMsg"));

            // A premises of the same PAN in another state, never posted there: not found, nothing saved.
            Sql("INSERT INTO partypremise (ID, PartyMasterID, PremiseName, StateCode, ProvisinalNumber, Delflag) VALUES (135, 35, 'Client 35 Lucknow', '09', '09AAACW0035E1Z5', 0)");
            admin.Page("LiveStatus.aspx?party=35&premise=135");
            admin.PostBack("LiveStatus.aspx?party=35&premise=135", "txtCaptcha", Captcha(admin), "btnUpdateStatus", "Check");
            Assert.Equal("No registration application found for this PAN.", Message(admin, "lblMsg"));
            Assert.Equal("NULL", Sql("SELECT IFNULL(LiveStatus, 'NULL') FROM partypremise WHERE ID = 135"));

            // The client reaches no premises but its own, neither by the address nor by the form.
            Assert.NotNull(client.Get("LiveStatus.aspx?party=35&premise=135").Headers.Location);
            client.Page("LiveStatus.aspx?party=35&premise=35");
            // A hidden premises id changed to 135 in the form still saves nothing for that
            // premises.
            client.PostBack("LiveStatus.aspx?party=35&premise=35", "hdnPremiseId", "135", "txtCaptcha", Captcha(client), "btnUpdateStatus", "Check");
            Assert.Equal("NULL", Sql("SELECT IFNULL(LiveStatus, 'NULL') FROM partypremise WHERE ID = 135"));
        }

        [Fact]
        public void APortalCallWithAWrongCaptchaOrAnUnknownPanSavesNothing()
        {
            NewClient(36, "captcha", 9);
            var client = Browser.SignedIn("captcha", "wiz-pw", "/Taxpayer.aspx");
            client.Page("postTest.aspx");
            // A wrong captcha stops the post before anything reaches the portal.
            client.PostBack("postTest.aspx", "txtCaptcha", "WRONG", "btnPost", "Post the registration");
            Assert.Equal("Enter the characters shown in the image.", Message(client, "ctl00_ContentPlaceHolder1_lblMsg"));
            // No kept registration carries this client's PAN.
            Assert.DoesNotContain(Directory.GetFiles(PortalFolder).Select(File.ReadAllText), f => f.Contains("AAACW0036E"));

            var admin = Browser.SignedIn();
            admin.Page("LiveStatus.aspx?party=36&premise=36");
            admin.PostBack("LiveStatus.aspx?party=36&premise=36", "txtCaptcha", "WRONG", "btnUpdateStatus", "Check");
            // The status check refuses a wrong captcha in the same way.
            Assert.Equal("Enter the characters shown in the image.", Message(admin, "lblMsg"));
            admin.Page("LiveStatus.aspx?party=36&premise=36");
            admin.PostBack("LiveStatus.aspx?party=36&premise=36", "txtCaptcha", Captcha(admin), "btnUpdateStatus", "Check");
            // With a right captcha, a PAN that was never posted finds nothing.
            Assert.Equal("No registration application found for this PAN.", Message(admin, "lblMsg"));
            // A failed check leaves the saved status empty.
            Assert.Equal("NULL", Sql("SELECT IFNULL(LiveStatus, 'NULL') FROM partypremise WHERE ID = 36"));
        }

        [Fact]
        public void TheExcelImportKeepsTheWorkbookAndLogsThatOleDbCannotOpenIt()
        {
            var b = Browser.SignedIn();
            // Counts the parties first, so the test can show that the import adds none.
            string folder = Path.Combine(Site, "clientdocument"), parties = Sql("SELECT COUNT(*) FROM partymaster");
            Directory.CreateDirectory(folder);
            var before = Directory.GetFiles(folder);
            b.Page("WebForm11.aspx");
            b.PostFiles("WebForm11.aspx", new[] { "FileUpload1", "clients.csv" }, "btn_upload", "Import");
            Assert.Empty(Directory.GetFiles(folder).Except(before));       // only .xls and .xlsm are taken
            b.Page("WebForm11.aspx");
            // An .xls file is kept even though it cannot be read.
            b.PostFiles("WebForm11.aspx", new[] { "FileUpload1", "clients.xls" }, "btn_upload", "Import");
            string kept = Directory.GetFiles(folder).Except(before).Single();
            // The kept name is digits followed by the uploaded name.
            Assert.Matches("/\\d+clients\\.xls$", kept);
            Assert.Equal("file clients.xls", File.ReadAllText(kept));
            // The log begins with the OleDb exception from reading the workbook.
            Assert.StartsWith("Exception: OleDb is not implemented.", File.ReadAllText(Path.Combine(Site, "log.txt")));
            // The party count is unchanged, so no row was imported.
            Assert.Equal(parties, Sql("SELECT COUNT(*) FROM partymaster"));
        }
    }
}
