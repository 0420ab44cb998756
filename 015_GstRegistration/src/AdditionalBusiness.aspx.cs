/*
 * Lets a logged-in party add, edit, list and soft-delete additional places of business for the
 * premise stored in session, each with its own set of business-nature links. On first load,
 * BindData fills the lookup lists and any selected record into the form, and BindGrid_onPageLod
 * shows the party's active places. A "url" query string switches the page into a check mode:
 * Check_AdditionalBusiness collects incomplete place IDs into the AdditionalBusinessID field,
 * which gridPossession_ItemDataBound reads during the same request to colour the rows. Saving
 * writes the place, replaces its business links, then refreshes its verified flags through
 * SetIsVerified.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using GstRegistration.DAL;
using System.Data.Objects.SqlClient;
using System.Data;
using Telerik.Web.UI;
using Telerik.Web;
using System.Drawing;

namespace GstRegistration
{
    public partial class WebForm6 : System.Web.UI.Page
    {
        /// <summary>
        /// Read from session on every Page_Load and used by every query to scope rows to one party
        /// and premise; a missing session value converts to 0.
        /// </summary>
        decimal partyid, partypremiseid;
        /// <summary>
        /// Entity context built in Page_PreInit from the connection below and shared by all
        /// handlers of one request.
        /// </summary>
        gstrcomp2Entities1 ent;
        /// <summary>
        /// Created only inside SetIsVerified; it computes the verified and validated values stored
        /// there.
        /// </summary>
        Validation objValidation;

        /// <summary>
        /// Created anew with each page instance and handed to the entity context in Page_PreInit,
        /// so each request has its own connection object.
        /// </summary>
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());

        /// <summary>
        /// Runs before the master page is applied, which is the only stage where MasterPageFile may
        /// be set; it also creates the entity context that every later handler uses.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null)
            {
                // Admin and employee users get the admin layout and return early. Any other
                // non-null user type falls through to the main layout. With no user type in
                // session the master page is left as declared.
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    if (Utility.IsDealerSite())
                        MasterPageFile = "~/adminIris.master";
                    else
                        MasterPageFile = "~/admin.master";
                    return;
                }
            }
            if (Session["USERTYPE"] != null)
            {
                if (Utility.IsDealerSite())
                    MasterPageFile = "~/mainIris.master";
                else
                    MasterPageFile = "~/main.master";
            }

        }

        protected void Page_Load(object sender, EventArgs e)
        {
          
          
            // The handler is attached in code, not markup, so it must be added on every request,
            // postbacks included, or the state change would not fire.
            dtp_state.ServerChange += new EventHandler(this.dtp_state_ServerChange);
			
            // Convert.ToDecimal(null) returns 0, so a missing session key gives ID 0 rather than
            // an exception; the login check below then redirects.
            partyid = Convert.ToDecimal(Session["PartyId"]);
            partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);

            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {


                // Binding only on the first request keeps the user's edits and the view state of
                // the controls on postbacks.
                if (!IsPostBack)
                {

                    BindData();
                    BindGrid_onPageLod();

                    // A verified result of 1 registers a script that opens the client window once
                    // after the page's client load, then removes its own load handler.
                    if ((Utility.IsVerified(partyid, partypremiseid) == 1))
                    {
                        string script1 = "<script language='javascript'>" +
                                           "function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);" +
                                                       "</script>";
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", script1);
                    }


                }
                // An upload flag of 1 hides both save buttons on every request, postbacks
                // included.
                if (Session["upload"] != null)
                {
                    if (Convert.ToInt32(Session["upload"]) == 1)
                    {
                        btnAddNew.Visible = false;
                        btnSaveContinue.Visible = false;
                    }
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }

        }

        /// <summary>
        /// Count and DataBind each run the same filtered query, so the header total and the grid
        /// rows come from two separate database reads.
        /// </summary>
        private void BindGrid_onPageLod()
        {
           var activePlaces = ent.PartyAdditionalPlaces.Where(p => (p.PartyID == partyid)&& (p.PartyPremiseID == partypremiseid) && (p.delflag == 0));
            int _total = activePlaces.Count();
            RadPanelBar1.Items[0].Text = "Additional Places Of Business - [ Total Record : " + _total + " ] Click Here To Expand ";
            gridPossession.DataSource = activePlaces;
            gridPossession.DataBind();  

        }
        /// <summary>
        /// Reloads the district list for the newly chosen state; passing "Select" selects the
        /// placeholder at index 0.
        /// </summary>
        public void dtp_state_ServerChange(object sender, EventArgs e)
        {
            BindDistrict(dtp_state.Value, "Select");

        }

        /// <summary>
        /// Fills the state, possession, business-nature and district lists, then loads a place
        /// record into the form when lblAddPlacesId holds an ID. It is called on first load and
        /// again from the grid's EditRec command after lblAddPlacesId is set.
        /// </summary>
        private void BindData()
        {
            dtp_state.DataTextField = "State";
            dtp_state.DataValueField = "StateCode";
            dtp_state.DataSource = ent.StateMas;
            dtp_state.DataBind();

            ddlPossession.DataTextField = "Name";
            ddlPossession.DataValueField = "ID";
            ddlPossession.DataSource = ent.NatureofPossessions;
            ddlPossession.DataBind();
            ddlPossession.Items.Insert(0, new ListItem("Select Possession", "0"));

            chklstBusiness.DataTextField = "Name";
            chklstBusiness.DataValueField = "ID";
            chklstBusiness.DataSource = ent.NatureofBusinessMasters;
            chklstBusiness.DataBind();

            // Placeholder for when no premise is found; BindDistrict clears the list and inserts
            // its own placeholder when it runs.
            drp_Dis.Items.Insert(0, "Select");

            // An empty label converts to 0, so the lookup below finds a record only after a grid
            // row's ID has been copied into the label.
            decimal AdditionalPlacesID =Convert.ToDecimal(string.IsNullOrEmpty(lblAddPlacesId.Text) ? null : lblAddPlacesId.Text);

            var custResult_ = ent.PartyAdditionalPlaces.Where(p => p.ID == AdditionalPlacesID && (p.PartyID == partyid) && (p.PartyPremiseID == partypremiseid) && (p.delflag == 0)).FirstOrDefault();

            decimal sessionPartyId = Convert.ToDecimal(Session["PartyId"]);
            decimal sessionPremiseId = Convert.ToDecimal(Session["PREMISEID"]);

            // The premise record supplies the default state, so a new place starts with the
            // premise's state and its districts.
            var custResult = ent.PartyPremises.Where(p => p.PartyMasterID == sessionPartyId && p.ID == sessionPremiseId && p.Delflag == 0).FirstOrDefault();
            if (custResult != null)
            {
                dtp_state.Value = custResult.StateCode;
                BindDistrict(dtp_state.Value, "");
            }

            if (custResult_ != null)
            {
                txtBuildingNo.Value = custResult_.BuildingNo;
                txtFloorNo.Value = custResult_.FloorNo;
                txtBuildingName.Value = custResult_.BuildingName;
                txtRoad.Value = custResult_.StreetRoad;
                txtArea.Value = custResult_.Area;
                // The state is taken from the premise record, not from the place record, so an
                // edited place is always shown with the premise's state.
                dtp_state.Value = custResult.StateCode;
                txtPinCode.Value = custResult_.PIN;
                txtEmail.Value = custResult_.Email;
                txtMobile.Value = custResult_.Mobile;
                txtPhone.Value = custResult_.PhoneNo;
                txtFax.Value = custResult_.FAXNo;
                // Rebinds districts and selects the place's stored City value; if no district has
                // that value, index 0 (the placeholder) stays selected.
                BindDistrict(dtp_state.Value, custResult_.City);
                ddlPossession.Value = custResult_.NatureofPossessionID.ToString();


                // Ticks each checkbox whose value equals the NatureBusinessID of an active link
                // row for this place, so the form shows the saved set.
                var resultbus = ent.AdditionalPlaceBusinesses.Where(p => p.AdditionalPlaceID == AdditionalPlacesID && p.delflag == 0);

                foreach (var prod in resultbus)
                {
                    foreach (ListItem li in chklstBusiness.Items)
                    {
                        decimal value = Convert.ToDecimal(li.Value);
                        if (value == prod.NatureBusinessID)
                        {
                            li.Selected = true;
                        }
                    }
                }
            }
            // Any "url" query string value switches to check mode: navigation buttons are hidden
            // and the completeness check runs.
            if (Request.QueryString["url"] != null)
            {
                btnAddNew.Visible = false;
                btnShowList.Visible = false;
                btnPrevious.Visible = false;
                btnSaveContinue.Visible = false;
                btnPrevious.Visible = false;
                Check_AdditionalBusiness();
            }
        }

        

        /// <summary>
        /// Comma-separated IDs of incomplete places, built by Check_AdditionalBusiness and read by
        /// gridPossession_ItemDataBound during the same request; it starts empty on each request.
        /// </summary>
        string AdditionalBusinessID = "";

        /// <summary>
        /// Checks each active place of the party and premise for completeness. If every place is
        /// complete, the user is sent on to ValidateForm.aspx. If some are not, the list view is
        /// shown with those rows marked. With no places at all, the required form fields get red
        /// borders and a single Save button.
        /// </summary>
        private void Check_AdditionalBusiness()
        {

            var result = ent.PartyAdditionalPlaces.Where(p => (p.PartyID == partyid)&&( p.PartyPremiseID==partypremiseid ) && (p.delflag == 0)).ToList<PartyAdditionalPlace>();
            
            if (result.Count >0)
            {
                foreach (var item in result)
                {
                    var objadd = item;
                    var resultbus = ent.AdditionalPlaceBusinesses.Where(n => objadd.ID == n.AdditionalPlaceID && n.delflag == 0).ToList<AdditionalPlaceBusiness>();
                    // A place is complete only if building number, street, area, state, PIN, email
                    // and mobile are non-blank, City is non-blank and not "Select", possession is
                    // set and non-zero, and at least one active business link exists. Floor,
                    // building name, phone and fax are optional.
                    if (objadd.BuildingNo != null && objadd.BuildingNo.Trim() != "" && objadd.StreetRoad != null && objadd.StreetRoad.Trim() != "" && objadd.Area != null && objadd.Area.Trim() != "" && objadd.StateCode != null && objadd.StateCode.Trim() != "" && objadd.City != null && objadd.City.Trim() != "" && objadd.City != "Select" && objadd.PIN != null && objadd.PIN.Trim() != "" && objadd.Email != null && objadd.Email.Trim() != "" && objadd.Mobile != null && objadd.Mobile.Trim() != "" && objadd.NatureofPossessionID.HasValue && objadd.NatureofPossessionID != 0 && resultbus != null && resultbus.Count > 0)
                    {

                    }
                    else
                    {
                        AdditionalBusinessID += objadd.ID + ", ";
                    }

                }
                // Trims the trailing separator. For example, IDs 5 and 9 give "5, 9, *", which
                // becomes "5, 9". With no incomplete places, "*" becomes "", which triggers the
                // redirect.
                AdditionalBusinessID +="*";
                AdditionalBusinessID = AdditionalBusinessID.Replace(", *", "").Replace("*", "");
                if (AdditionalBusinessID.Trim() == "")
                {
                    Response.Redirect("ValidateForm.aspx");
                }
                RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.SingleExpandedItem;
                RadPanelBar1.Items[0].Expanded = true;
                btnAddNew.Visible = false;
                btnSaveContinue.Visible = false;
                btnShowList.Visible = false;
                btnPrevious.Text = "Back";
                divPart1.Visible = false;
                // Binding here, after the ID list is built, lets the ItemDataBound handler colour
                // each row from that list.
                gridPossession.DataSource = result;
                gridPossession.DataBind();             
            }
            
            
            else
            {
                txtBuildingNo.Attributes.Add("style", "border:1px solid red;");
                txtRoad.Attributes.Add("style", "border:1px solid red;");
                txtArea.Attributes.Add("style", "border:1px solid red;");
                drp_Dis.Attributes.Add("style", "border:1px solid red;");
                dtp_state.Attributes.Add("style", "border:1px solid red;");
                txtPinCode.Attributes.Add("style", "border:1px solid red;");
                txtEmail.Attributes.Add("style", "border:1px solid red;");
                txtMobile.Attributes.Add("style", "border:1px solid red;");
                ddlPossession.Attributes.Add("style", "border:1px solid red;");
                chklstBusiness.Attributes.Add("style", "border:1px solid red;");
                btnAddNew.Visible = true;
                btnAddNew.Text = "Save";
            }

        }
        /// <summary>
        /// Shared by the Add New and Save &amp; Continue buttons, which are told apart by
        /// CommandName. Format checks in Validate run only after ValidateToNext finds some input,
        /// so the error text is empty when Validate starts.
        /// </summary>
        protected void btnSave_Click(object sender, EventArgs e)
        {
            string error = string.Empty;
            bool edit = false;
            Button btn =(Button)sender;
            
            if (ValidateToNext(btn, out error) && Validate(ref error))
            {
                

                decimal id = Convert.ToDecimal(string.IsNullOrEmpty(lblAddPlacesId.Text) ? null : lblAddPlacesId.Text);
                PartyAdditionalPlace dbOBJ_Add = null;

                // A new place gets the highest existing ID across all rows plus one, or 1 if the
                // table is empty. For example, with a top ID of 41 the new row gets 42. In both
                // cases id ends up as the place's ID, which the business links below use.
                if (id == 0)
                {
                    if (ent.PartyAdditionalPlaces.Count() > 0)
                    {
                        id = ent.PartyAdditionalPlaces.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                    }
                    dbOBJ_Add = new PartyAdditionalPlace();

                    dbOBJ_Add.ID = ++id;
                }
                else
                {
                    edit = true;
                    // Edits are limited to an active row of the current party and premise, so an
                    // ID from another party is not loaded.
                    dbOBJ_Add = ent.PartyAdditionalPlaces.Where(p => p.ID == id && (p.PartyID == partyid) && (p.PartyPremiseID == partypremiseid) && (p.delflag == 0)).FirstOrDefault();
                }


                dbOBJ_Add.PartyID = partyid;
                dbOBJ_Add.PartyPremiseID = partypremiseid;
                dbOBJ_Add.BuildingNo = Utility.RemoveWhiteSpace(txtBuildingNo.Value);
                dbOBJ_Add.FloorNo = Utility.RemoveWhiteSpace(txtFloorNo.Value);
                dbOBJ_Add.BuildingName = Utility.RemoveWhiteSpace(txtBuildingName.Value);
                dbOBJ_Add.StreetRoad =Utility.RemoveWhiteSpace(txtRoad.Value);
                dbOBJ_Add.Area = Utility.RemoveWhiteSpace(txtArea.Value);
                // City holds the district's value code, not its display name, and matches what
                // BindData selects on reload.
                dbOBJ_Add.City = drp_Dis.Value;
                dbOBJ_Add.StateCode = dtp_state.Value;
                dbOBJ_Add.PIN = Utility.RemoveWhiteSpace(txtPinCode.Value);
                dbOBJ_Add.Email = Utility.RemoveWhiteSpace(txtEmail.Value);
                dbOBJ_Add.Mobile = Utility.RemoveWhiteSpace(txtMobile.Value);
                dbOBJ_Add.PhoneNo = Utility.RemoveWhiteSpace(txtPhone.Value);
                dbOBJ_Add.FAXNo =Utility.RemoveWhiteSpace(txtFax.Value); 
                dbOBJ_Add.NatureofPossessionID = Convert.ToDecimal(ddlPossession.Value);

                dbOBJ_Add.delflag = 0;


                if (!edit)
                {
                    ent.PartyAdditionalPlaces.AddObject(dbOBJ_Add);

                }

                // The place is saved first so that its row exists before business link rows
                // pointing to its ID are added.
                ent.SaveChanges(System.Data.Objects.SaveOptions.AcceptAllChangesAfterSave);
                // Business links are replaced rather than compared: every active link is flagged
                // deleted, then one new row is added per ticked checkbox. Old rows stay in the
                // table with delflag 1.
                var resultbus = ent.AdditionalPlaceBusinesses.Where(p => p.AdditionalPlaceID == id && p.delflag == 0);

                foreach (var prod in resultbus)
                {
                    prod.delflag = 1;
                }
                ent.SaveChanges();

                foreach (ListItem li in chklstBusiness.Items)
                {

                    if (li.Selected)
                    {
                        AdditionalPlaceBusiness dbcmpObject1bus = new AdditionalPlaceBusiness();
                        dbcmpObject1bus.NatureBusinessID =Convert.ToDecimal(li.Value);
                        dbcmpObject1bus.AdditionalPlaceID = id;
                        dbcmpObject1bus.delflag = 0;
                        ent.AdditionalPlaceBusinesses.AddObject(dbcmpObject1bus);
                    }
                }
                ent.SaveChanges(System.Data.Objects.SaveOptions.AcceptAllChangesAfterSave);
                // Runs after all changes are saved, so the verification check reads the stored
                // place and its new links.
                SetIsVerified(partyid, partypremiseid, id);
                msg.InnerText = "";
                // The script shows a saved message and then moves on: Save & Continue goes to the
                // goods/services page, Add New reloads this page with an empty form.
                if (btn.CommandName == "SAVECONTINUE")
                {
                    Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "GoodsServicessupplied.aspx"), true);
                }
                else if (btn.CommandName == "AddNew")
                {
                    Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "AdditionalBusiness.aspx"), true);
                }
            }

            else
                msg.InnerHtml = error;
        }


        public bool isValidEmail(string inputEmail)
        {
            System.Text.RegularExpressions.Regex re = new System.Text.RegularExpressions.Regex(@"^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}" + @"\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\" + @".)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");
            if (re.IsMatch(inputEmail)) { //Match inputEmail
                return true;
            }
            return false;
        }

        /// <summary>
        /// Checks only the fields that are filled in; empty PIN, email or mobile pass. PIN must be
        /// exactly 6 characters and mobile exactly 10, counted by length only. Messages accumulate
        /// with HTML line breaks because the caller shows them through InnerHtml.
        /// </summary>
        private bool Validate(ref string error)
        {
            bool noError = true;
            if (!string.IsNullOrEmpty(txtPinCode.Value.Trim()) && txtPinCode.Value.Trim().Length != 6)
            {
                noError = false;
                error += "Enter valid pin code." + "<br/>";
            }
            if (!string.IsNullOrEmpty((txtEmail.Value.Trim())) && !isValidEmail(txtEmail.Value))
            {
                noError = false;
                error += "Enter valid Email." + "<br/>";
            }
            if (!string.IsNullOrEmpty(txtMobile.Value.Trim()) && txtMobile.Value.Trim().Length != 10)
            {
                noError = false;
                error += "Enter valid Mobile." + "<br/>";
            }
         
            if (noError)
                return true;
            else
                return false;

        }

        /// <summary>
        /// Returns true when any form field has input, a district or possession other than the
        /// placeholder is chosen, or any business box is ticked. State is not considered because it
        /// is always prefilled. On an empty form, Save &amp; Continue skips ahead without saving,
        /// Add New gets an error, and any other command returns false with no message.
        /// </summary>
        private bool ValidateToNext(Button btn, out string error)
        {
            bool noerror = false;
            error = string.Empty;
            if (!string.IsNullOrEmpty(txtBuildingNo.Value.Trim()) || !string.IsNullOrEmpty(txtFloorNo.Value.Trim()) ||
                !string.IsNullOrEmpty(txtBuildingName.Value.Trim()) || !string.IsNullOrEmpty(txtRoad.Value.Trim()) ||
                !string.IsNullOrEmpty(txtArea.Value.Trim()) || drp_Dis.SelectedIndex > 0 ||
                !string.IsNullOrEmpty(txtPinCode.Value.Trim()) || !string.IsNullOrEmpty(txtEmail.Value.Trim()) ||
                !string.IsNullOrEmpty(txtPhone.Value.Trim()) || !string.IsNullOrEmpty(txtMobile.Value.Trim()) ||
                !string.IsNullOrEmpty(txtFax.Value.Trim()) || ddlPossession.SelectedIndex > 0
                )
            {
                noerror = true;
            }

            if (!noerror)
            {
                foreach (ListItem li in chklstBusiness.Items)
                {

                    if (li.Selected)
                    {
                        noerror = true; break;
                    }
                }
            }

            if (!noerror && btn.CommandName == "SAVECONTINUE")
            {
                // The true argument ends the response here, so nothing after this line runs for
                // that request.
                Response.Redirect("~/GoodsServicessupplied.aspx", true);
            }
            else if (!noerror && btn.CommandName == "AddNew")
            {
                error = "Valid data not found.";
            }

            return noerror;
        }

        /// <summary>
        /// Acts as "Back" in list view, restoring the form view. In form view it leaves for the
        /// previous step's page.
        /// </summary>
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            msg.InnerHtml = string.Empty;
            if (divPart1.Visible == false)
            {
                RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;
                btnAddNew.Visible = true;
                btnSaveContinue.Visible = true;
                btnShowList.Visible = true;
                btnPrevious.Text = "Previous";
                divPart1.Visible = true;
            }
            else
            {
                Response.Redirect("pricipalbussiness.aspx");
            }
        }


        /// <summary>
        /// Switches to list view by expanding the grid panel, hiding the form and its buttons, and
        /// relabelling Previous as "Back" for btnPrevious_Click.
        /// </summary>
        protected void btnShowList_Click(object sender, EventArgs e)
        {
            RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.SingleExpandedItem;
            RadPanelBar1.Items[0].Expanded = true;
            btnAddNew.Visible = false;
            btnSaveContinue.Visible = false;
            btnShowList.Visible = false;
            btnPrevious.Text = "Back";
            divPart1.Visible = false;
            msg.InnerHtml = string.Empty;
        }
        /// <summary>
        /// Copies the row's ID into lblAddPlacesId before either command runs; BindData and
        /// DeleteData both read the ID from there.
        /// </summary>
        protected void gridPossession_ItemCommand(object sender, Telerik.Web.UI.GridCommandEventArgs e)
        {
        
            Label lblId = (Label)e.Item.FindControl("lblId");
            lblAddPlacesId.Text = lblId.Text;

            if (e.CommandName == "EditRec")
            {
                BindData();
                RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;
                // In check mode only the single Save button is offered, matching the buttons
                // Check_AdditionalBusiness left.
                if (Request.QueryString["url"] != null)
                {
                    btnAddNew.Visible = true;
                    btnAddNew.Text = "Save";
                    divPart1.Visible = true;
                }
                else
                {
                    btnAddNew.Visible = true;
                    btnSaveContinue.Visible = true;
                    btnShowList.Visible = true;
                    btnPrevious.Text = "Previous";
                    divPart1.Visible = true;
                }

            }
            else if (e.CommandName == "DeleteRec")
            {
                 
              
                // The redirect reloads the page so the grid and total reflect the delete; check
                // mode is kept by passing the url query string again.
                DeleteData();
                if (Request.QueryString["url"] != null)
                {
                    Response.Redirect("~/AdditionalBusiness.aspx?url=Validate");
                }
                else
                {
                    Response.Redirect("AdditionalBusiness.aspx");
                    
                }
            }
        }

        /// <summary>
        /// Soft-deletes a place by setting delflag to 1, limited to active rows of the current
        /// party and premise. If nothing matches, it returns before touching any business links.
        /// The place's active links are then flagged as deleted too.
        /// </summary>
        private void DeleteData()
        {
            decimal AdditionalPlacesID = Convert.ToDecimal(string.IsNullOrEmpty(lblAddPlacesId.Text) ? null : lblAddPlacesId.Text);


            var result = ent.PartyAdditionalPlaces.Where(p => p.ID == AdditionalPlacesID && (p.PartyID == partyid) && (p.PartyPremiseID == partypremiseid) && (p.delflag == 0)).FirstOrDefault();
            if (result == null)
            {
                return;
            }
            result.delflag = 1;
            ent.SaveChanges();

            var placeBusinesses = ent.AdditionalPlaceBusinesses.Where(p => p.AdditionalPlaceID == AdditionalPlacesID && (p.delflag == 0)).ToList();

            foreach (var prod in placeBusinesses)
            {
                prod.delflag = 1;
                ent.SaveChanges();
            }


           
        }


        /// <summary>
        /// Rebuilds the district list for a state code, adds a "Select" placeholder at index 0, and
        /// selects the entry whose value equals the given code or the placeholder otherwise. If
        /// loading fails, the list is left with only the placeholder.
        /// </summary>
        private void BindDistrict(string state, string selected = "")
        {
            try
            {
                drp_Dis.Items.Clear();
                DataSet ds = Utility.GetDistrict(state);
                if (ds != null)
                {
                    drp_Dis.DataSource = ds;
                    drp_Dis.DataValueField = "DistrictCode";
                    drp_Dis.DataTextField = "DistrictName";
                    drp_Dis.DataBind();
                }
                drp_Dis.Items.Insert(0, new ListItem("Select", "Select"));
                drp_Dis.SelectedIndex = GetSelectedIndex(selected);
            }
            catch (Exception e)
            {
                drp_Dis.Items.Insert(0, new ListItem("Select", "Select"));
            }

        }
        /// <summary>
        /// Returns the first item whose value matches, or 0 when none does. For example, passing ""
        /// usually selects the placeholder.
        /// </summary>
        int GetSelectedIndex(string selected)
        {
            int index = 0;
            for (int i = 0; i < drp_Dis.Items.Count; i++)
            {
                if (drp_Dis.Items[i].Value == selected)
                {
                    index = i;
                    break;
                }
            }
            return index;
        }

        /// <summary>
        /// Splits the list on commas and trims each part, so "5, 9" yields "5" and "9". The match
        /// is exact, so "9" does not match "19".
        /// </summary>
        bool CheckID(string strID, string AdditionalBusinessID)
        {
            bool chkflag = false;
            string[] strArr = AdditionalBusinessID.Split(',');
            foreach (string i in strArr)
            {
                if (i.Trim() == strID)
                {
                    chkflag = true;
                }
            }
            return chkflag;
        }

        /// <summary>
        /// Colours grid rows only in check mode: the first colour marks IDs listed in
        /// AdditionalBusinessID as incomplete, and the second marks all other rows. Any error here
        /// is swallowed, so the row is left uncoloured.
        /// </summary>
        protected void gridPossession_ItemDataBound(object sender, Telerik.Web.UI.GridItemEventArgs e)
        {
            try
            {
                if (e.Item is Telerik.Web.UI.GridDataItem)
                {

                    if (Request.QueryString["url"] != null)
                    {
                        string ID = "";
                        Telerik.Web.UI.GridDataItem dataItem = (Telerik.Web.UI.GridDataItem)e.Item;
                        ID = (dataItem.FindControl("lblId") as Label).Text;
                        if (CheckID(ID, AdditionalBusinessID))
                            dataItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ffcccc");
                        else
                            dataItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ebfaeb");
                    }


                }
            }
            catch(Exception ex)
            {
            }
        }

        /// <summary>
        /// The parameters shadow the page fields with the same names. The place's IsVerified is set
        /// from the Validation check and controls the tick image on the master page. It is saved
        /// before the party-wide IsValidated value is recomputed, and only when the place row is
        /// found.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid, decimal AdditionalPlacesID)
        {
            objValidation = new Validation();
            var result = ent.PartyAdditionalPlaces.Where(p => (p.PartyID == partyid)&&(p.PartyPremiseID==partypremiseid) && p.ID == AdditionalPlacesID && (p.delflag == 0)).FirstOrDefault();
            if (result != null)
            {
                result.IsVerified = objValidation.Check_AdditionalBusiness(partyid, partypremiseid, AdditionalPlacesID);
                if(result.IsVerified==1)
                    ((HtmlImage)Page.Master.FindControl("img_Additional")).Visible = true;
                else
                    ((HtmlImage)Page.Master.FindControl("img_Additional")).Visible = false;

                ent.SaveChanges();
                // Only an existing verification row is updated; none is created if it is missing.
                VerificationGST objver = ent.VerificationGSTs.Where(p => p.PartyMasterID == partyid && p.PremiseID == partypremiseid).FirstOrDefault();
                if (objver != null)
                {
                    objver.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                ent.SaveChanges();
            }
        }
    }
}
