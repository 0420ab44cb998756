/*
 * Handles the login form postback by trying three credential checks in turn: administrator, then
 * employee, then client party. Each check is a stored-procedure call on an entity context built
 * from Utility.getconstr(). The first check that yields an id above zero fills the session with
 * login name, password, user id, user type and company id, then redirects. A client login also
 * stores party and premise ids, and its landing page depends on whether the party joins to a state
 * record. On a GET, an encrypted uname query value is decrypted into a locked login box.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;


using System.Data.SqlClient;
using System.Data.Objects;

namespace GstRegistration
{
    public partial class LoginIris : System.Web.UI.Page
    {
        /// <summary>
        /// Read from the compid app setting for each page instance; Convert.ToDecimal gives 0 when
        /// the setting is absent (null) and throws on non-numeric text.
        /// </summary>
        protected decimal compid = Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["compid"]);
       
        protected void Page_Load(object sender, EventArgs e)
        {

            // The sign-up control appears only when the full request URL, query string included,
            // contains this host text; this match is case-sensitive, unlike the upper-cased check
            // in the master page.
            if (Request.Url.ToString().Contains("obtero.norbenex.com"))
            {
                this.signup.Visible = true;
            }
            else
            {
                this.signup.Visible =false;
            }

            // The header is fetched once per session and reused on later requests.
            if (Session["header"] == null) {
                Session["header"] = Utility.GetHeader();
            }
            if (IsPostBack)
            {
                String uname;
                String pwd;
                // partyid and premiseid stay 0 unless the client check returns rows.
                decimal? partyid = 0, premiseid = 0;
                if (loginid.Value == null)
                {
                    msg.InnerText = "Please enter valid Login Id ";
                    return;
                }
                // The password comes from the raw posted field named pwd rather than a server
                // control, so it is null only when that field was not posted at all.
                if (Request.Form["pwd"] == null)
                {
                    msg.InnerText = "Please enter valid password ";
                    return;
                }
                uname = loginid.Value;
                pwd = Request.Form["pwd"];

                var conn = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
                var ent = new gstrcomp2Entities1(conn);



                // id is shared by all three checks, and a later check runs only while id is still
                // not above zero. Each loop keeps the last row's value, so when several rows come
                // back the last one wins.
                decimal? id = 0;


                foreach (IsValidAdmin_Result item in ent.IsValidAdmin(uname, compid, pwd))
                {
                    id = item.AdminID;
                }

                // Reads the same setting as compid, but as an int for the CompanyID session value;
                // text such as 1.5 parses for compid but throws here.
                int cid = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings["compid"]);


                // Lifted decimal comparison: a null AdminID makes this false, so the employee
                // check runs next.
                if (id > 0)
                {
                    Session.Add("LOGINNAME", loginid.Value);
                    Session.Add("PASSWORD", Request.Form["pwd"]);
                    Session.Add("USERID", id);
                    Session.Add("USERTYPE", "ADMIN");
                    Session.Add("CompanyID", cid);
                    Session.Add("serverIP", 1);
                    // One specific built-in admin login and password pair goes to the
                    // change-password page instead of the dashboard; the login is compared
                    // case-insensitively and the password exactly.
                    if (loginid.Value.ToLower() == "admin" && Request.Form["pwd"] == "admin@6498")
                    {
                        Response.Redirect(Utility.GetPageUrl("changepassword"));
                        return;
                    }
                    // Response.Redirect(string) ends the response by throwing
                    // ThreadAbortException, so the following return is reached only if that is
                    // suppressed.
                    Response.Redirect("dashboard.aspx");

                    return;

                }
                else
                {
                    foreach (IsValidUser_Result item in ent.IsValidUser(uname, compid, pwd))
                    {
                        id = item.EmployeeID;
                    }


                    if (id > 0)
                    {
                        Session.Add("LOGINNAME", loginid.Value);
                        Session.Add("PASSWORD", Request.Form["pwd"]);
                        Session.Add("USERID", id);
                        Session.Add("USERTYPE", "Employee");
                        Session.Add("CompanyID", cid);
                        Session.Add("serverIP", 1);
                        Response.Redirect("dashboard.aspx");


                        return;

                    }

                    else
                    {

                        // Unlike the other two checks, the client check takes no company id; it
                        // returns party and premise ids alongside the id.
                        foreach (var item in ent.IsValidparty(uname, pwd))
                        {
                            id = item.id;
                            partyid = item.partyid;
                            premiseid = item.premiseid;

                        }
                        if (id > 0)
                        {
                            Session.Add("LOGINNAME", loginid.Value);
                            Session.Add("PASSWORD", Request.Form["pwd"]);
                            Session.Add("USERID", id);
                            Session.Add("USERTYPE", "CLIENT");
                            Session.Add("CompanyID", cid);
                            Session.Add("serverIP", 1);
                            Session.Add("PARTYID", partyid);
                            Session.Add("PREMISEID", premiseid);


                            // Inner join on state code: a party whose statecode has no StateMas
                            // row yields null just as a missing party does, and both send the user
                            // to create a new party record.
                            var party = (from n in ent.PartyMasters
                                         join s in ent.StateMas
                                         on n.statecode equals s.StateCode
                                         where n.ID == partyid
                                         select new { n.PartyName, s.State }
                                            ).FirstOrDefault();
                            if (party != null)
                            {
                                Session["PARTYNAME"] = party.PartyName;
                                // PREMISESNAME receives the state name, which the master page
                                // later shows after the Premises Name label.
                                Session["PREMISESNAME"] = party.State;

                                Response.Redirect("Taxpayer.aspx");
                            }
                            else
                            {
                                Response.Redirect("partymaster.aspx?new=y");
                            }
                        }

                        else
                        {
                            msg.InnerText = "Invalid login id password...";
                        }

                        return;

                    }
                }
            }



            // Every postback path above returns, so this prefill runs only on a GET request.
            if (Request.QueryString["uname"] != null && Request.QueryString["uname"].Trim() != "")
            {
                Encryption64 e64 = new Encryption64();
                // Decrypts with Utility.LinkKey, the same key Dashboard uses to encrypt its link
                // parameters; disabling the box leaves only the password to enter.
                loginid.Value = e64.Decrypt(Request.QueryString["uname"].Trim(), Utility.LinkKey);
                loginid.Disabled = true;
                msg.InnerText = "Party Premise Already Exist. Enter password to Login.";

            }
        }
    }
}
