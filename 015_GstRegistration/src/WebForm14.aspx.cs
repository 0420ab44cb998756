/*
 * Backs a single form for entering or editing a party's master details and one of its premises for
 * a registration. Page_PreInit picks the master page. Page_Load checks the login session, fills
 * the dropdowns and, when the session holds a party and premise id, loads their stored values. On
 * Save, the page either updates the existing entity rows or inserts through a stored procedure,
 * depending on whether Session["PARTYID"] is set. The state dropdown's server-side change event
 * reloads the ward list through BindWard, which GetSelectedIndex uses to restore a selected ward.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using System.Data.SqlClient;
using System.Data;
using GstRegistration.DAL;

namespace GstRegistration
{
    public partial class WebForm14 : System.Web.UI.Page
    {
      
        /// <summary>
        /// Built once per page instance from Utility.getconstr(), so every request gets a fresh
        /// connection for the entity context created in Page_Load.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        
        /// <summary>
        /// Assigned only in Page_Load, so postback handlers such as btnSave_Click and
        /// drp_state_ServerChange rely on Page_Load having run earlier in the same request.
        /// </summary>
        gstrcomp2Entities1 ent;


        /// <summary>
        /// The master page can only be switched in PreInit. Client users on the partner host get
        /// one layout, dealer sites another, and all other cases get the default admin layout.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            if (Request.Url.ToString().ToUpper().Contains("PARTNER.GSTPORTAL.EXAMPLE") && Session["USERTYPE"] == "CLIENT")
            {
                this.MasterPageFile = "~/MainIris.master";
            }
            else
            {
                if (Utility.IsDealerSite())
                {
                    this.MasterPageFile = "~/adminIris.master";
                }
                else
                {
                    this.MasterPageFile = "~/admin.master";
                }

            }
        }
        /// <summary>
        /// Any request without all three login session keys is redirected to the login page, and no
        /// data is bound.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // The context must exist before BindFormData or any event handler touches ent.
            ent = new gstrcomp2Entities1(connection);
            // The handler is attached on every load, postbacks included, because server-side event
            // wiring is not kept between requests.
            drp_state.ServerChange += drp_state_ServerChange;
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    // With new=y, the stored party and premise ids are cleared, so BindFormData
                    // shows an empty form and SaveData later takes its insert branch instead of
                    // the update branch.
                    if (Request.QueryString["new"] != null)
                    {
                        if (Request.QueryString["new"] == "y")
                        {
                            Session["PARTYID"] = null;
                            Session["PREMISEID"] = null;

                            Session["PARTYNAME"] = null;
                            Session["PREMISESNAME"] = null;

                        }
                    }

                    BindFormData();
                    // A session upload flag of 1 hides Save, so the form becomes read-only.
                    if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                    {
                        btnSave.Visible = false;
                    }
                    
                    if (Request.Url.ToString().ToUpper().Contains("PARTNER.GSTPORTAL.EXAMPLE") && Session["USERTYPE"] == "CLIENT")
                    {
                        btnadd.Visible = false;
                    }


                    // Missing session ids are read as 0 by Convert.ToDecimal. When IsVerified
                    // returns 1, a client script opens the RadWindow once after the page's client
                    // load and then unregisters itself.
                    if (Utility.IsVerified(Convert.ToDecimal(Session["PartyId"]), Convert.ToDecimal(Session["PREMISEID"])) == 1)
                    {//1:Verified
                        string script = "<script language='javascript'>function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);</script>";
                        Page.ClientScript.RegisterStartupScript(GetType(), "radalert", script);
                    }

                }                
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        private void obj_SavingChanges(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Fills the state and constitution lists from the entity sets. The constitution list gets
        /// a "Select Constitution" item with value -1 at index 0, and the state list gets no
        /// placeholder here. Party data is loaded only when both session ids exist and the query
        /// string does not ask for a new record.
        /// </summary>
        void BindFormData() 
        {
            drp_state.DataTextField = "State";
            drp_state.DataValueField = "StateCode";
            drp_state.DataSource = ent.StateMas;
            drp_state.DataBind();

            drp_constitution.DataTextField = "Name";
            drp_constitution.DataValueField = "Id";
            drp_constitution.DataSource = ent.Constitutions;
            drp_constitution.DataBind();
            drp_constitution.Items.Insert(0, new ListItem("Select Constitution", "-1"));

            if (Session["PARTYID"] != null && Session["PREMISEID"] != null)
            {
                btnadd.Visible = true;
                if (string.IsNullOrEmpty(Request.QueryString["new"]) || Request.QueryString["new"].ToLower() != "y")
                {
                        BindPartyData(Session["PARTYID"].ToString());
                }
                else
                { 
                    btnadd.Visible   =false;
                }
                
            }

        }

        /// <summary>
        /// Copies the stored party and premise values into the form. The party is looked up by
        /// PartyId, and the premise by Session["PREMISEID"]. Fields are filled only when both rows
        /// are found.
        /// </summary>
        private void BindPartyData(string PartyId)
        {
            try
            {
                decimal partyId = Convert.ToDecimal(PartyId);
                int premiseId = Convert.ToInt32(Session["PREMISEID"].ToString());
                var partyMaster = ent.PartyMasters.Where(p => p.ID == partyId).FirstOrDefault();
                var premsie = ent.PartyPremises.Where(p => p.ID == premiseId).FirstOrDefault();
                if (partyMaster != null && premsie != null)
                {
                    pname.Value = partyMaster.PartyName;
                    PAN.Value = partyMaster.PANNo;
                    propname.Value = partyMaster.ProprietorName;
                    tradename.Value = partyMaster.TradeName;
                    // For the dropdowns to show these values, the stored ids must match option
                    // values that were already bound in BindFormData.
                    drp_constitution.Value = partyMaster.ConstitutionMasterID.ToString();
                    drp_state.Value = premsie.StateCode;
                    Session["PremiseName"] = premsie.StateCode;
                    Pnumber.Value = premsie.ProvisinalNumber;
                    legalname2.Value = partyMaster.LegalNameasperState;

                    if (premsie.WardCircle != null)
                    {
                        drp_Ward.Value = premsie.WardCircle;

                    }

                    centerj.Value = partyMaster.CenterJurisdiction;
                    reason.Value = partyMaster.Reason;
                    email.Value = partyMaster.email;
                    mobile.Value = partyMaster.mobileno;
                    // IsUnderCenterJuris is stored as an integer, and only the value 1 ticks the
                    // box.
                    chkIsCenter.Checked = (premsie.IsUnderCenterJuris == 1) ? true : false;
                    logName.Value = premsie.GSTLogin;
                    pwd.Value = premsie.GSTPassword;
                    // Runs last so that the ward list matches the loaded state. The stored
                    // WardCircle is then selected through GetSelectedIndex, which falls back to
                    // the "Select" item when there is no match.
                    BindWard(premsie.StateCode, premsie.WardCircle);

                    msg.InnerText = "";
                    btnSave.Visible = true;
                }
            }
            catch (Exception ex)
            {
            }
        }
      
        /// <summary>
        /// The state value "0" and an empty ward value are both taken as "not chosen". Either one
        /// stops the save and shows a red message instead.
        /// </summary>
        protected void btnSave_Click(object sender, EventArgs e)
        {

            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
            if (drp_state.Value != "0")
            {
                if (drp_Ward.Value != "")
                {
                    SaveData();
                }
                else {
                    msg.InnerText = "Please Select Ward/Circle !!!";
                }
            }
            else {
                msg.InnerText = "Please Select State !!!";
            
            }
        }

        /// <summary>
        /// RegSource is passed to the insert procedure as its source code. The update and insert
        /// paths are chosen by whether Session["PARTYID"] holds a non-empty value.
        /// </summary>
        public void SaveData()
        {
            int RegSource = 1;
            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");

            if (Session["PARTYID"] != null && Session["PARTYID"].ToString() != "")
            {
                //Update Details
                try
                {
                    #region validate provisional number
                    // A valid provisional number has 15 characters: the first 2 must equal the
                    // selected state code, and the next 10 must equal the trimmed PAN. For
                    // example, with state "09" and a 10-character PAN P, a valid number is "09"
                    // followed by P followed by 3 more characters. This check runs only on the
                    // update path.
                    if (Pnumber.Value.Length == 15)
                    {
                        if (Pnumber.Value.Substring(0, 2) != drp_state.Value)
                        {
                            msg.InnerText = "Provisional Number Is not valid";
                            return;
                        }
                        if (Pnumber.Value.Substring(2, 10) != PAN.Value.Trim())
                        {
                            msg.InnerText = "Provisional Number Is not valid";
                            return;
                        }
                    }
                    else
                    {
                        msg.InnerText = "Provisional Number Is not valid";
                        return;
                    }
                    #endregion
                    // The session ids are converted to int here, while BindPartyData converted the
                    // party id to decimal. Both are compared with the entity ID columns.
                    int id = Convert.ToInt32(Session["PARTYID"]);
                    int PremiseId = Convert.ToInt32(Session["PREMISEID"]);
                    var partyMaster = ent.PartyMasters.Where(p => p.ID == id).FirstOrDefault();
                    var premise = ent.PartyPremises.Where(p => p.ID == PremiseId ).FirstOrDefault();
                    if (partyMaster != null && premise != null)
                    {
                        int i = 0;
                        //Add Check for existing Party GST number
                        if (!string.IsNullOrEmpty(Pnumber.Value))
                        {
                            // The duplicate check ignores case, skips the premise being edited,
                            // and counts only rows whose Delflag is 0. Soft-deleted premises can
                            // therefore share the number.
                            i = ent.PartyPremises.Where(p => p.ProvisinalNumber.ToLower() == Pnumber.Value.ToLower() && p.ID != premise.ID && p.Delflag == 0).Count();
                        }
                        if (i > 0 || string.IsNullOrEmpty(Pnumber.Value))
                        {
                            if (i > 0)
                            {
                                msg.InnerText = "This provisional number is already exist....";
                            }
                            else
                            {
                                msg.InnerText = "Provisional number is mandatory.";
                            }
                        }
                        else
                        {
                            partyMaster.PartyName = pname.Value.Trim();
                            partyMaster.PANNo = PAN.Value.Trim();
                            partyMaster.ProprietorName = propname.Value.Trim();
                            partyMaster.TradeName = tradename.Value.Trim();
                            partyMaster.ConstitutionMasterID = Convert.ToInt32(drp_constitution.Value);

                            premise.StateCode = drp_state.Value;
                            premise.ProvisinalNumber = !string.IsNullOrEmpty(Pnumber.Value) ? Pnumber.Value.Trim() : "";
                            partyMaster.LegalNameasperState = legalname2.Value.Trim();
                            premise.WardCircle = drp_Ward.Value;
                            partyMaster.CenterJurisdiction = centerj.Value.Trim();
                            partyMaster.Reason = reason.Value.Trim();
                            partyMaster.email = email.Value.Trim();
                            partyMaster.mobileno = mobile.Value.Trim();
                            premise.GSTLogin = logName.Value.Trim();
                            premise.GSTPassword = pwd.Value.Trim();
                            premise.IsUnderCenterJuris = chkIsCenter.Checked ? 1 : 0;

                            // SaveChanges returns the number of affected rows. On success, the
                            // client-side alert sends the user on to taxpayer.aspx.
                            int response = ent.SaveChanges();
                            if (response > 0)
                            {
                                msg.InnerText = "";
                                Page.ClientScript.RegisterStartupScript(GetType(), "msg", Utility.AlertAndGo("Party Premise details saved successfully...", "taxpayer.aspx"), true);
                            }
                            else
                            {
                                msg.InnerText = "Error occured! try again";
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    msg.InnerText = "Error occured !try again";
                }
            }
            else
            { //Add New Details

                int i = 0;
                //Add Check for existing Party GST number
                if (!string.IsNullOrEmpty(Pnumber.Value))
                {
                    // On the insert path, the duplicate check has no premise to exclude, so any
                    // non-deleted premise with the same number, in any letter case, blocks the
                    // insert.
                    i = ent.PartyPremises.Where(p => p.ProvisinalNumber.ToLower() == Pnumber.Value.ToLower() && p.Delflag == 0).Count();
                }
                if (i > 0 || string.IsNullOrEmpty(Pnumber.Value))
                {
                    if (i > 0)
                    {
                        msg.InnerText = "This provisional number is already exist....";
                    }
                    else
                    {
                        msg.InnerText = "Provisional number is mandatory.";
                    }
                }
                else
                {
                    ent.SavingChanges += new EventHandler(obj_SavingChanges);
                    try
                    {
                        int isCenterJurisdiction = 0; if (chkIsCenter.Checked) { isCenterJurisdiction = 1; }
                        // One stored-procedure call creates both the party and its premise. The
                        // form values are trimmed as they are passed, and the center-jurisdiction
                        // flag is sent as 0 or 1.
                        ent.usp_PartyMasterInsert(0, pname.Value.Trim(), PAN.Value.Trim(), propname.Value.Trim(), tradename.Value.Trim(), 0, Convert.ToInt32(drp_constitution.Value), "", drp_state.Value, Pnumber.Value.Trim(), legalname2.Value.Trim(), drp_Ward.Value, centerj.Value.Trim(), reason.Value.Trim(), RegSource, 0, email.Value.Trim()  ,mobile.Value.Trim(),logName.Value.Trim(),pwd.Value.Trim(), isCenterJurisdiction,"","","");
                        // The new ids are read back as the highest ID in each table, and later
                        // steps such as the mail link and the client login link depend on these
                        // values.
                        Session["PARTYID"] = ent.PartyMasters.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                        Session["PREMISEID"] = ent.PartyPremises.OrderByDescending(r => r.ID).FirstOrDefault().ID;

                        Session["PARTYNAME"] = pname.Value.Trim();
                        Session["PREMISESNAME"] = drp_state.Value;

                        // Non-client users send the party a mail with a registration link. The new
                        // premise and party ids go into that link encrypted with Utility.LinkKey.
                        if(Convert.ToString(Session["USERTYPE"])!= "CLIENT")
                        {
                            Encryption64 enk = new Encryption64();
                            string completeurl = Request.Url.Host + "/" + Utility.GetPageUrl("partyregistration") + "?id=" + enk.Encrypt(Session["PREMISEID"].ToString(), Utility.LinkKey) + "&partyid=" + enk.Encrypt(Session["PARTYID"].ToString(), Utility.LinkKey);

                            Utility.SendMailtoContact(Utility.GetRegMessageTemplate(pname.Value, completeurl), email.Value.Trim(), "GST Registration");
                        }
                        else if(Session["USERTYPE"]=="CLIENT")
                        {
                            // For a client, the login row with this username and partyid 0 is
                            // pointed at the new party and premise and saved. When no such row
                            // exists, nothing is linked.
                            string name = Session["LOGINNAME"].ToString();
                            partymasterlogin login = ent.partymasterlogins.Where(ob => ob.username == name && ob.partyid == 0).FirstOrDefault();
                            if (login != null)
                            {
                                login.partyid = Convert.ToDecimal( Session["PARTYID"]);
                                login.premiseid = Convert.ToDecimal(Session["PREMISEID"]);
                                ent.SaveChanges();
                            }

                        }
                        msg.InnerText = "";
                        Page.ClientScript.RegisterStartupScript(GetType(), "msg", Utility.AlertAndGo("Party Premise details saved successfully...", "taxpayer.aspx"), true);
                    }
                    catch (Exception ex)
                    {
                        // On this path the exception text itself is shown, whereas the update path
                        // shows a fixed message.
                        msg.InnerText =ex.Message;
                    }
                }
            }
        }

        /// <summary>
        /// Reloads the ward list for the newly chosen state and selects the "Select" item at index
        /// 0.
        /// </summary>
        public void drp_state_ServerChange(Object sender, EventArgs e)
        {
            BindWard(drp_state.Value, "Select");
        }

        /// <summary>
        /// Clears the ward list and then rebinds it from Utility.GetWard. The "Select" item is
        /// always added at index 0, even when no ward data comes back, so the list is never empty.
        /// </summary>
        private void BindWard(string state, string selected = "")
        {
            try
            {
                drp_Ward.Items.Clear();
                DataSet ds = Utility.GetWard(state);

                    if (ds != null)
                    {
                        drp_Ward.DataSource = ds;
                        drp_Ward.DataValueField = "WardCode";
                        drp_Ward.DataTextField = "WardName";
                        drp_Ward.DataBind();
                    }
                    
                

                drp_Ward.Items.Insert(0,new ListItem("Select", "Select"));
                drp_Ward.SelectedIndex = GetSelectedIndex(selected);
            }
            catch (Exception ex) 
            {
            
            }
        }

        /// <summary>
        /// Returns the index of the first item whose value equals selected, or 0 when none matches.
        /// For example, with items Select, W1 and W2, "W2" gives 2, while "" or an unknown code
        /// gives 0, the "Select" item.
        /// </summary>
        private int GetSelectedIndex(string selected)
        {
            int ind = 0;
            for (int i = 0; i < drp_Ward.Items.Count; i++) 
            {
                if (drp_Ward.Items[i].Value == selected)
                {
                    ind = i;
                    break;
                }
            }
            return ind;
        }
    }
}
