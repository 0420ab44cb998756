/*
 * Signs users in by trying three kinds of account in turn: admin, employee, then party client. On
 * postback it reads the login id and the posted pwd field and calls IsValidAdmin, IsValidUser and
 * IsValidparty on a gstrcomp2Entities1 context. On the first match it fills the session keys that
 * Main.Master and other pages read, then redirects. On a first GET it can prefill the login id
 * from an encrypted uname query value.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using System.Configuration;
namespace GstRegistration
{
    public partial class Login : System.Web.UI.Page
    {
        /// <summary>
        /// Read from the compid app setting when the page object is built; a missing setting
        /// converts to 0. Only the admin and employee checks receive it.
        /// </summary>
        decimal compid = Convert.ToDecimal(ConfigurationManager.AppSettings["compid"]);
        protected void Page_Load(object sender, EventArgs e)
        {
            // Sends the browser to Account/Login; the one-argument Redirect ends the response as
            // it does so.
            Response.Redirect("Account/Login");
            // Header HTML is built once per session and cached, so later requests reuse it.
            if (Session["header"] == null)
            {
                Session["header"] = Utility.GetHeader();
            }

            header1.InnerHtml = Session["header"].ToString();

            if (IsPostBack)
            {

                // Nullable so that "no row returned" stays null; a lifted comparison such as null
                // > 0 is false, which passes control to the next account kind.
                decimal? AdminID = null, partyid = null, premiseid = null, UserID = null;
                int CompanyID;
                if (loginid.Value == null)
                {
                    msg.InnerText = "Please enter valid Login Id ";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    return;
                }
                if (Request.Form["pwd"] == null)
                {
                    msg.InnerText = "Please enter valid password ";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    return;
                }
                string loginname = loginid.Value;
                string password = Request.Form["pwd"];
                gstrcomp2Entities1 obj = new gstrcomp2Entities1(new EntityConnection(Utility.getconstr()));


                // If several rows come back, the last row's AdminID wins; with no rows, AdminID
                // stays null.
                foreach (IsValidAdmin_Result user in obj.IsValidAdmin(loginname, compid, password))
                {
                    AdminID = user.AdminID;
                }

                // The same compid setting, read again as an int for the session.
                CompanyID = Convert.ToInt32(ConfigurationManager.AppSettings["compid"]);

                // Only a positive id counts as a match; 0, a negative value or null falls through
                // to the employee check.
                if (AdminID > 0)
                {
                    Session.Add("LOGINNAME", loginid.Value);
                    Session.Add("PASSWORD", Request.Form["pwd"]);
                    Session.Add("USERID", AdminID);
                    Session.Add("USERTYPE", "ADMIN");
                    Session.Add("CompanyID", CompanyID);
                    Session.Add("serverIP", Utility.serverIP);

                    // The built-in admin login with its default password is sent to change the
                    // password first; any other admin goes to the dashboard.
                    if (loginid.Value.ToLower() == "admin" && Request.Form["pwd"] == "admin@6498")
                    {
                        Response.Redirect("changepassword.aspx");
                    }
                    else
                    {
                        Response.Redirect("dashboard.aspx");
                    }

                }
                else
                {
                    // Employee check; as above, the last row's EmployeeID is kept and must be
                    // positive.
                    foreach (IsValidUser_Result user in obj.IsValidUser(loginname, compid, password))
                    {
                        UserID = user.EmployeeID;
                    }

                    if (UserID > 0)
                    {
                        Session.Add("LOGINNAME", loginid.Value);
                        Session.Add("PASSWORD", Request.Form["pwd"]);
                        Session.Add("USERID", UserID);
                        Session.Add("USERTYPE", "Employee");
                        Session.Add("CompanyID", CompanyID);
                        Session.Add("serverIP", Utility.serverIP);

                        Response.Redirect("dashboard.aspx");
                    }
                    else
                    {
                        // Party check without the company id; it reuses AdminID, so if this
                        // returns no rows, a value left by the admin check remains and still has
                        // to be positive.
                        foreach (IsValidparty_Result1 user in obj.IsValidparty(loginname, password))
                        {
                            AdminID = user.id;
                            partyid = user.partyid;
                            premiseid = user.premiseid;
                        }

                        if (AdminID > 0)
                        {
                            Session.Add("LOGINNAME", loginid.Value);
                            Session.Add("PASSWORD", Request.Form["pwd"]);
                            Session.Add("USERID", AdminID);
                            Session.Add("USERTYPE", "CLIENT");
                            Session.Add("CompanyID", CompanyID);
                            Session.Add("serverIP", Utility.serverIP);
                            Session.Add("PARTYID", partyid);
                            Session.Add("PREMISEID", premiseid);


                            // Joins the party to its state by state code to get the party name and
                            // state name for the master page header.
                            var obj1 = from n in obj.PartyMasters
                                       join s in obj.StateMas on n.statecode equals s.StateCode
                                       where n.ID == partyid
                                       select new { n.PartyName, s.State };
                            var data = obj1.FirstOrDefault();
                            if (data != null)
                            {
                                // The state name is stored under PREMISESNAME, which Main.Master
                                // shows as the premises name.
                                Session["PARTYNAME"] = data.PartyName;
                                Session["PREMISESNAME"] = data.State;

                                // With a matching party and state row the user goes to
                                // Taxpayer.aspx; otherwise the inner join yields nothing and the
                                // user goes to partymaster.aspx.
                                Response.Redirect("Taxpayer.aspx");
                            }
                            else
                            {
                                Response.Redirect("partymaster.aspx");
                            }
                        }
                        else
                        {
                            msg.InnerText = "Invalid login id password...";
                            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                            return;
                        }
                    }
                }
            }
            else
            {
                // First GET only: a non-blank uname value is decrypted with
                // Utility.Encriptdecriptkey and shown in a locked login field, so the user enters
                // only a password.
                if (Request.QueryString["uname"] != null && Request.QueryString["uname"].Trim() != "")
                {
                    Encryption64 enc1 = new Encryption64();
                    loginid.Value = enc1.Decrypt(Request.QueryString["uname"].Trim(), Utility.Encriptdecriptkey);
                    loginid.Disabled = true;

                    msg.InnerText = "Party Premise Already Exist. Enter password to Login.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                }
            }
        }

    }
}
