/*
 * Serves the same two-mode login page as the plain registration page, but it never writes the
 * cached header and it builds its redirect target with Utility.GetPageUrl("login"). When decrypted
 * id and partyid match an existing login, it sends the user on with that username encrypted under
 * Utility.LinkKey. A uname query value switches to changing a password through
 * sp_ChangePasswordGST. Without uname, a postback that passes validation inserts a
 * partymasterlogin row through Registration, after checkavailabilityofusernew shows the name is
 * free.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace GstRegistration
{
    public partial class PartyRegistrationIris : System.Web.UI.Page
    {
        /// <summary>
        /// Assigned at the start of Page_Load; Registration reads it later in the same request.
        /// </summary>
        private gstrcomp2Entities1 ent;

        private int id;
        private int partyid;
        /// <summary>
        /// A new page object, and therefore a new connection, is made for each request.
        /// </summary>
        System.Data.EntityClient.EntityConnection obj = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        protected void Page_Load(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(obj);

            Encryption64 crypt = new Encryption64();
            // The header is cached in Session for other pages; this page has no header control and
            // does not render it.
            if (Session["header"] == null)
                Session["header"] = Utility.GetHeader();

            if (Request.QueryString["id"] != null)
            {
                // When a value is absent, id or partyid keeps its default of 0 and the existence
                // check is skipped. Non-numeric decrypted text makes Convert.ToInt32 throw.
                id = Convert.ToInt32(crypt.Decrypt(Request.QueryString["id"], Utility.LinkKey));
            }
            if (Request.QueryString["partyid"] != null)
            {
                partyid = Convert.ToInt32(crypt.Decrypt(Request.QueryString["partyid"], Utility.LinkKey));
            }
            if (id > 0 && partyid > 0)
            {
                // Deferred query: Count() and FirstOrDefault() below run it separately.
                var dr = from p in ent.partymasterlogins where p.partyid == partyid && p.premiseid == id select p;
                if (dr.Count() > 0)
                {
                    msg.InnerText = "Party Premised already exist..";
                    uid.Disabled = true;
                    pwd.Disabled = true;
                    pwd1.Disabled = true;
                    btnLogin.Disabled = true;
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    Encryption64 crypt1 = new Encryption64();
                    // The redirect ends the request by default, so the password-change and
                    // registration branches are never reached here.
                    Response.Redirect(Utility.GetPageUrl("login")+"?uname=" + crypt1.Encrypt(dr.FirstOrDefault().username, Utility.LinkKey));

                }
            }
            
            if(Request.QueryString["uname"]!=null)
            {
                Encryption64 crypt1 = new Encryption64();
                int type = 0;
                string uname = crypt1.Decrypt(Request.QueryString["uname"],Utility.LinkKey);
                if (!string.IsNullOrEmpty(Request.QueryString["type"]))
                {
                    // Without a non-empty type value the procedure receives type 0.
                    type = Convert.ToInt32(crypt1.Decrypt(Request.QueryString["type"], Utility.LinkKey));
                }
                uid.Value = uname;
                uid.Disabled = true;
                if (IsPostBack)
                {
                    Page.Validate();
                    if (IsValid)
                    {
                        // The company key comes from the CompId app setting; pwd.Value is passed
                        // untrimmed.
                        var res = ent.sp_ChangePasswordGST(Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["CompId"]), uname, type, pwd.Value).FirstOrDefault();
                        if (res != null)
                        {
                            // Only codes 0, 1 and 2 produce text; other codes or an empty result
                            // change nothing.
                            if (res.Result == 0)
                            {
                                msg.InnerText = "Please check your data and try again.";
                            }
                            else if (res.Result == 1)
                            {
                                msg.InnerText = "You've successfully changed your password. Kindly Relogin With Your New password..";
                            }
                            else if (res.Result == 2)
                            {
                                msg.InnerText = "This user id does not exist. Try again with valid data.";

                            }
                        }
                    }
                }
            }
            // Requiring uname to be absent means registration and password change can never both
            // run on one postback.
            if (IsPostBack && Request.QueryString["uname"]==null)
            {
                Page.Validate();
                if(IsValid)
                {
                    Registration();
                }
            }
            // Style is reapplied on every request so every outcome message looks the same.
            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
        }

        private void Registration()
        {
            // Whitespace-only input skips the whole method silently.
            if (uid.Value.Trim().Trim() != "")
            {
               // The countuser values are summed over all returned rows; a positive sum reports
               // "Login id exist." and returns before any insert.
               var chk= ent.checkavailabilityofusernew(uid.Value.Trim());
               decimal? cnt=0;
               foreach (var rr in chk)
               {
                   cnt = cnt + rr.countuser;
               }
               if (cnt > 0)
               {
                   msg.InnerText = "Login id exist.";
                   msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                   msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                   return;
               }
               // Stores the decoded party and premise ids, the trimmed name and password, and the
               // creation time as culture-formatted text, then saves immediately.
               partymasterlogin p = new partymasterlogin();
               p.partyid =(decimal)partyid;
               p.premiseid = (decimal)id;
               p.username = uid.Value.Trim();
               p.password = pwd.Value.Trim();
               p.dateofcreation = DateTime.Now.ToString();
               ent.partymasterlogins.AddObject(p);
               ent.SaveChanges();
               msg.InnerText = "login id created successfully. kindly go to login";
            }
        }
    }
}
