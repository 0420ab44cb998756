/*
 * Builds a list of the registration fields a logged-in party has left blank, grouped by section,
 * and shows it in a grid; when nothing is missing it sends the user on to the upload page instead.
 * On the first request Page_Load copies the party and premise ids from session into fields and
 * adds three columns to a shared DataTable. It then runs eight Check_ methods in a fixed order.
 * Each one queries the entity context for one section and gathers the missing labels into a single
 * detached row. It adds that row only when something is missing, with a navigate value naming the
 * page that edits the section. Clicking a grid command later opens that page in a popup window.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using Telerik.Web.UI;
using System.Data;

namespace GstRegistration
{
    public partial class ValidateForm : System.Web.UI.Page
    {
        /// <summary>
        /// Created along with the page object, so each request gets its own connection built from
        /// the string Utility.getconstr returns; Page_Load wraps it in the entity context.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// Entity context used by every Check_ method. It is only assigned in Page_Load, so no
        /// check may run before that assignment.
        /// </summary>
        gstrcomp2Entities1 obj;
        /// <summary>
        /// Result table shared by all eight checks. It has no columns when the page object is
        /// created; Page_Load adds FormName, FieldName and navigate before any check calls NewRow,
        /// because indexing a column that does not exist on a row throws.
        /// </summary>
        DataTable dt = new DataTable();

        /// <summary>
        /// Party and premise keys, copied from session on the first load only. On a postback they
        /// stay 0, but the checks run only on the first load, so the value is never used there.
        /// </summary>
        decimal partyid = 0;
        decimal premiseid = 0;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Created before the session test, so the context exists on every request, including
            // postbacks that only raise grid commands.
            obj = new gstrcomp2Entities1(connection);

            // Hidden at the start of every request. rg_party_ItemCommand runs later in the same
            // postback and turns the window back on only for the response that opens an edit page.
            RadWindow1.Visible = false;

            // All five session keys must be present. If any one is missing, for example because
            // the session has expired, the user is sent to the login page, even on a postback.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null && Session["PARTYID"] != null && Session["PREMISEID"] != null)
            {
                // Validation and binding happen only on the first GET; on a postback the grid is
                // not rebound here.
                if (!IsPostBack)
                {
                    // The column names must match the keys every Check_ method writes and the
                    // navigate cell that rg_party_ItemCommand reads.
                    dt.Columns.Add("FormName");
                    dt.Columns.Add("FieldName");
                    dt.Columns.Add("navigate");
                    // Convert.ToDecimal throws if the session value is not numeric, so a malformed
                    // id stops the page instead of validating against id 0.
                    partyid = Convert.ToDecimal(Session["PARTYID"]);
                    premiseid = Convert.ToDecimal(Session["PREMISEID"]);

                    // The call order sets the order of rows in the grid: taxpayer, principal
                    // place, additional places, goods and services, bank, proprietors and
                    // partners, signatory, verification. Each call adds at most one row, so the
                    // grid holds at most eight rows.
                    Check_TaxPayerDetail();
                    Check_PartyPremise();
                    Check_AdditionalBusiness();
                    Check_GoodsAndServices(); 
                    Check_BankAccountDetail();
                    Check_ProprietorAllPartners();
                    Check_PrimaryAuthorized();
                    Check_Verification();


                    // dt is always set by this point, so only the row count decides. Example: if
                    // all eight sections are complete, no row is added and the user is redirected
                    // to the upload page with urlPost=validate.
                    if (dt != null && dt.Rows.Count != 0)
                    {
                        rg_party.DataSource = dt;
                        rg_party.DataBind();
                    }
                    else
                    {
                        // The one-argument Response.Redirect ends the response, so the grid is not
                        // rendered on this path.
                        Response.Redirect("UploadData.aspx?urlPost=validate");
                    }
                }
   
            }
            else
            {
                // The login address is resolved through Utility.GetPageUrl rather than written as
                // a literal page name.
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }

        /// <summary>
        /// Checks the party master record and its selected premise for the taxpayer section. If no
        /// party matches partyid, no row is added for this section at all. Every gap, including the
        /// gaps from each existing registration record, is joined into one row that links to
        /// Taxpayer.aspx.
        /// </summary>
        private void Check_TaxPayerDetail()
        {
            //check Taxpayer detail
            PartyMaster objTaxpayer = obj.PartyMasters.Where(party => party.ID == partyid).FirstOrDefault();
            // A party with no matching premise has its State reported as a gap, and the
            // jurisdiction checks below are skipped.
            PartyPremise objPrincipal = obj.PartyPremises.Where(pp => pp.PartyMasterID == partyid && pp.ID == premiseid).FirstOrDefault();

            //Taxpayer detail
            if (objTaxpayer != null)
            {
                // The row is detached from the table. Until a check writes to it, FieldName holds
                // DBNull, whose ToString is empty, and each "first gap" test depends on that. The
                // first gap found sets FormName and writes the first label; every later gap
                // appends its label to FieldName.
                DataRow dr= dt.NewRow();
                // Only constitution id 8 requires ProprietorName, and its gap is reported under
                // the legal-name-as-per-PAN label rather than a proprietor label.
                if (objTaxpayer.ConstitutionMasterID == 8)
                {
                    if (objTaxpayer.ProprietorName == null || objTaxpayer.ProprietorName.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail ";
                            dr["FieldName"] = "Legal Name of Business (as per PAN)";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Legal Name of Business (as per PAN)";
                        }
                    }
                }

                // A value made only of spaces trims to empty, so it counts as missing, the same as
                // null.
                if (objTaxpayer.LegalNameasperState == null || objTaxpayer.LegalNameasperState.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail ";
                        dr["FieldName"] = "Legal Name of Business (as per current tax Act)";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Legal Name of Business (as per current tax Act)";
                    }
                }

                if (objTaxpayer.PANNo == null || objTaxpayer.PANNo.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail";
                        dr["FieldName"] = "PAN of the Business";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", PAN of the Business";
                    }
                }

                // Null and 0 both mean no constitution was chosen. A party with 0 also falls
                // outside the id-8 and id-7 rules, so in that case only this label is added for
                // constitution.
                if (objTaxpayer.ConstitutionMasterID == null || objTaxpayer.ConstitutionMasterID == 0)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail";
                        dr["FieldName"] = "Constitution of Business";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Constitution of Business";
                    }
                }

                // Id 7 also requires the free-text ConstitutionOther to be filled in.
                if (objTaxpayer.ConstitutionMasterID == 7)
                {
                    if (objTaxpayer.ConstitutionOther == null || objTaxpayer.ConstitutionOther.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail";
                            dr["FieldName"] = "Other Constitution";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Other Constitution";
                        }
                    }
                }

                // Here only a null or blank state code counts as missing; unlike
                // Check_PartyPremise, a code of "0" passes this test.
                if (objPrincipal == null || objPrincipal.StateCode == null || objPrincipal.StateCode.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail";
                        dr["FieldName"] = "State";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", State";
                    }
                }

                // IsUnderCenterJuris picks which jurisdiction fields are required: null or 0
                // requires a ward, 1 requires the three central codes, and any other value
                // requires neither set.
                if (objPrincipal != null && (objPrincipal.IsUnderCenterJuris == null || objPrincipal.IsUnderCenterJuris == 0))
                {
                    // A ward that still holds the "Select" placeholder, after trimming, counts as
                    // missing.
                    if (objPrincipal.WardCircle == null || objPrincipal.WardCircle.Trim() == "" || objPrincipal.WardCircle.Trim() == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail ";
                            dr["FieldName"] = "Ward Name";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Ward Name";
                        }
                    }
                }

                if (objPrincipal != null && objPrincipal.IsUnderCenterJuris != null && objPrincipal.IsUnderCenterJuris == 1)
                {
                    // The central codes count as missing when they are null, empty, or equal to
                    // "Select" after trimming.
                    if (String.IsNullOrEmpty(objPrincipal.CommissionerateCode) || objPrincipal.CommissionerateCode.Trim() == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail ";
                            dr["FieldName"] = "Commissionerate Code";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Commissionerate Code";
                        }
                    }

                    if (String.IsNullOrEmpty(objPrincipal.DivisionCode) || objPrincipal.DivisionCode.Trim() == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail ";
                            dr["FieldName"] = "Division Code";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Division Code";
                        }
                    }

                    if (String.IsNullOrEmpty(objPrincipal.RangeCode) || objPrincipal.RangeCode.Trim() == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Taxpayer Detail ";
                            dr["FieldName"] = "Range Code";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Range Code";
                        }
                    }
                }

                // Registrations are limited to both the party and this premise. Every record is
                // checked, so labels can repeat: two records that both lack a number add
                // "Registration Number" twice to the same row.
                List<ExistingRegistration> listExisting = obj.ExistingRegistrations.Where(party => party.PartyMasterID == partyid && party.PartyPremiseId == premiseid).ToList();
                if (listExisting.Count > 0)
                {
                    foreach (ExistingRegistration existing in listExisting)
                    {
                        // Each test inside the loop appends to the same row, so the labels from
                        // all records end up in one row.
                        if (existing.RegistrationType == null || existing.RegistrationType.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Taxpayer Detail ";
                                dr["FieldName"] = "Registration Type";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Registration Type";
                            }
                        }

                        if (existing.RegistrationNumber == null || existing.RegistrationNumber.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Taxpayer Detail ";
                                dr["FieldName"] = "Registration Number";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Registration Number";
                            }
                        }

                        // The registration date is stored as a number, so 0 counts as missing as
                        // well as null.
                        if (existing.RegistrationDate == null || existing.RegistrationDate == 0)
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Taxpayer Detail ";
                                dr["FieldName"] = "Registration Date";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Registration Date";
                            }
                        }
                    }

                    // Constitution ids 15 and 9 need at least one registration whose type is
                    // exactly "cin". The list is already in memory, so this is an ordinary C#
                    // string comparison and is case-sensitive.
                    if (objTaxpayer.ConstitutionMasterID == 15 || objTaxpayer.ConstitutionMasterID == 9)
                    {
                        int countHUF = listExisting.Where(r => r.RegistrationType == "cin").Count();
                        if (countHUF <= 0)
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Taxpayer Detail ";
                                dr["FieldName"] = "CIN";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", CIN";
                            }
                        }
                    }
                }
                else
                {
                    // Having no registration record for this premise is itself a gap; the
                    // per-record checks and the CIN check are skipped in this case.
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail ";
                        dr["FieldName"] = "Existing Registration";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Existing Registration";
                    }
                }

                // The type is trimmed and lowercased before it is compared with the placeholder,
                // so "Select" and " SELECT " both count as missing.
                if (objTaxpayer.TypeOfDocument == null || objTaxpayer.TypeOfDocument.Trim() == "" || objTaxpayer.TypeOfDocument.Trim().ToLower() == "select")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail ";
                        dr["FieldName"] = "Type Of Document";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Type Of Document";
                    }
                }

                if (objTaxpayer.DocumentPath == null || objTaxpayer.DocumentPath.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Taxpayer Detail ";
                        dr["FieldName"] = "Select Document";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Document Path";
                    }
                }

                // The row is added only if it holds at least one label, and it then gets
                // Taxpayer.aspx as the page the grid opens.
                if (dr["FieldName"].ToString() != "")
                {
                    dr["navigate"] = "Taxpayer.aspx";
                    dt.Rows.Add(dr);
                }
            }
        }

        /// <summary>
        /// Checks the principal place of business. Only a premise with Delflag 0 is counted. If no
        /// such premise matches, a single prompt row replaces every field check. Otherwise the
        /// missing address, contact, possession, document and business-activity fields are gathered
        /// into one row.
        /// </summary>
        private void Check_PartyPremise()
        {
            // This lookup adds a Delflag filter that the premise lookup in the taxpayer check does
            // not have. So a premise flagged as deleted can still satisfy the taxpayer State check
            // while this section reports it as not entered.
            PartyPremise objPrincipal = obj.PartyPremises.Where(party => party.PartyMasterID == partyid && party.ID == premiseid && party.Delflag == 0).FirstOrDefault();
            DataRow dr = dt.NewRow();
            //Prinicipal Place Of Business start
            if (objPrincipal != null)
            {
                // This is the first test in the method, so on a fresh row it always takes the
                // "first gap" branch.
                if (objPrincipal.BuildingNumber == null || objPrincipal.BuildingNumber.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Building No. / Flat No.";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + "Building No. / Flat No.";
                    }
                }

                if (objPrincipal.Street == null || objPrincipal.Street.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Road / Street";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Road / Street";
                    }
                }

                if (objPrincipal.Locality == null || objPrincipal.Locality.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Locality / Village";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Locality / Village";
                    }
                }

                // A state code of "0" is treated the same as a blank one, and the next test treats
                // a city of "Select" the same way.
                if (objPrincipal.StateCode == null || objPrincipal.StateCode.Trim() == "" || objPrincipal.StateCode.Trim() == "0")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "State";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", State";
                    }
                }

                if (objPrincipal.City == null || objPrincipal.City.Trim() == "" || objPrincipal.City.Trim() == "Select")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "City";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", City";
                    }
                }

                // Only a null PIN counts as missing; there is no blank or zero test.
                if (objPrincipal.PIN == null)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "PIN Code";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", PIN Code";
                    }
                }

                // Email and mobile are checked only for presence, not for format.
                if (objPrincipal.Email == null || objPrincipal.Email.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Office Email Address";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Office Email Address";
                    }
                }

                if (objPrincipal.Mobile == null || objPrincipal.Mobile.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Mobile Number";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Mobile Number";
                    }
                }

                // Here the possession id is text and is tested for blank. The additional-place
                // check compares its possession id with the number 0 instead.
                if (objPrincipal.NatureofPossessionID == null || objPrincipal.NatureofPossessionID.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Nature of Possession of Premises";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Nature of Possession of Premises";
                    }
                }

                // Unlike the taxpayer check, a "Select" value is not treated as missing here; only
                // null or blank is.
                if (objPrincipal.TypeOfDocument == null || objPrincipal.TypeOfDocument.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Type Of Document";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Type Of Document";
                    }
                }

                if (objPrincipal.DocumentPath == null || objPrincipal.DocumentPath.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Select Document";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Select File";
                    }
                }

                //Nature of Business ACtivity
                List<PartyPremiseNatureBusiness> ppnb = obj.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == premiseid && n.delflag == 0).ToList();
                // Activities are looked up by premise id alone, without partyid, and at least one
                // row with delflag 0 is required. ToList never returns null, so in practice only
                // the count decides.
                if (ppnb == null || ppnb.Count == 0)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Principal Places of Business";
                        dr["FieldName"] = "Nature of Business Activity Any One";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Nature of Business Activity Any One";
                    }
                }

                if (dr["FieldName"].ToString() != "")
                {
                    // The row links to pricipalbussiness.aspx, which is the same page used by the
                    // prompt row when the premise is missing.
                    dr["navigate"] = "pricipalbussiness.aspx";
                    dt.Rows.Add(dr);
                }
            }
            else
            {
                // No usable premise, so this one prompt row stands in for every field check above.
                dr["FormName"] = "Principal Places Of Business";
                dr["FieldName"] = "Enter Principal Places of Business";
                dr["navigate"] = "pricipalbussiness.aspx";
                dt.Rows.Add(dr);
            }

        }

        /// <summary>
        /// Checks each additional place of business that is not flagged as deleted. Having no
        /// additional place is not a gap, so nothing is added in that case. Places are checked in
        /// list order, and the scan stops at the first place with any gap, so only that place's
        /// fields are reported.
        /// </summary>
        private void Check_AdditionalBusiness()
        {
            List<PartyAdditionalPlace> listAdditioanl = obj.PartyAdditionalPlaces.Where(APB => APB.PartyID == partyid && APB.PartyPremiseID == premiseid && APB.delflag == 0).ToList();
            // One row is shared across all places. It is added only when it holds labels, and the
            // method returns right after that, so the row never holds labels from more than one
            // place.
            DataRow dr= dt.NewRow();
            //Additional Place Of Business Start
            if (listAdditioanl.Count > 0)
            {
                foreach (PartyAdditionalPlace objAdd in listAdditioanl)
                {
                    // Building number comes first, so for a place missing it the later labels are
                    // appended after it.
                    if (objAdd.BuildingNo == null || objAdd.BuildingNo.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Building No. / Flat No.";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + "Building No. / Flat No.";
                        }
                    }


                    if (objAdd.StreetRoad == null || objAdd.StreetRoad.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Road / Street";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Road / Street";
                        }
                    }

                    if (objAdd.Area == null || objAdd.Area.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Area";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Area";
                        }
                    }

                    // Unlike the principal-place check, a state code of "0" is not treated as
                    // missing here.
                    if (objAdd.StateCode == null || objAdd.StateCode.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "State";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,State";
                        }
                    }

                    if (objAdd.City == null || objAdd.City.Trim() == "" || objAdd.City == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "City / District";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,City / District";
                        }
                    }

                    // PIN is text for additional places, so it gets a blank test; the
                    // principal-place PIN only gets a null test.
                    if (objAdd.PIN == null || objAdd.PIN.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Pincode";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Pincode";
                        }
                    }

                    if (objAdd.Email == null || objAdd.Email.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Office Email Address";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Office Email Address";
                        }
                    }

                    if (objAdd.Mobile == null || objAdd.Mobile.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Mobile";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Mobile";
                        }
                    }

                    // The possession id is numeric here, so both null and 0 mean nothing was
                    // chosen.
                    if (objAdd.NatureofPossessionID == null || objAdd.NatureofPossessionID == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Nature of Possession of Premises";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Nature of Possession of Premises";
                        }
                    }

                    //Nature of Business ACtivity
                    List<AdditionalPlaceBusiness> addPpnb = obj.AdditionalPlaceBusinesses.Where(n => n.AdditionalPlaceID == objAdd.ID && n.delflag == 0).ToList();
                    // Activities are linked to the place's own ID, so each additional place needs
                    // at least one activity of its own with delflag 0.
                    if (addPpnb == null || addPpnb.Count == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Additional Places Of Business";
                            dr["FieldName"] = "Nature of Business Activity Any One";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Nature of Business Activity Any One";
                        }
                    }

                    if (dr["FieldName"].ToString() != "")
                    {
                        // The row goes to the table only when this place produced at least one
                        // label.
                        dr["navigate"] = "AdditionalBusiness.aspx";
                        dt.Rows.Add(dr);
                    }

                    // Searches the whole table for this section's page name. Only this method
                    // writes that name, so a match means the current place has just added the row.
                    // Example: places A (complete), B (missing Area) and C (missing City). A adds
                    // nothing and the scan goes on, B adds a row with Area and the method returns,
                    // and C is never checked.
                    for (int i = 0; dt.Rows.Count > i; i++)
                    {
                        if (dt.Rows[i]["navigate"].ToString() == "AdditionalBusiness.aspx")
                        {
                            return;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Checks the active goods and service entries (IsActive 1) for this party and premise.
        /// Goods need an HSN code and a name; services need a SAC code and a name. Entries whose
        /// Type is neither value are not checked. The first incomplete entry adds one row and ends
        /// the method; when there are no active entries, a prompt row is added instead.
        /// </summary>
        private void Check_GoodsAndServices()
        {
            List<GoodsServiceMaster> listGS = obj.GoodsServiceMasters.Where(APB => APB.PartyId == partyid && APB.PartyPremiseId == premiseid && APB.IsActive == 1).ToList();
            DataRow dr= dt.NewRow();
            if (listGS.Count > 0)
            {
                foreach (GoodsServiceMaster objGS in listGS)
                {
                    // Type must match "Goods" exactly, including case. The empty tests here do not
                    // trim, so a value made only of spaces counts as filled.
                    if (objGS.Type == "Goods")
                    {
                        if (objGS.HSNCode == null || objGS.Name == null || objGS.HSNCode == "" || objGS.Name == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Goods Or Services";
                                dr["FieldName"] = "Correct Goods Data";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Correct Goods Data";
                            }
                        }
                    }


                    // Both ifs run for every entry, but since Type holds a single value, at most
                    // one of them applies to a given entry.
                    if (objGS.Type == "Service")
                    {
                        if (objGS.SACCode == null || objGS.Name == null || objGS.SACCode == "" || objGS.Name == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Goods Or Services";
                                dr["FieldName"] = "Correct Service Data";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Correct Service Data";
                            }
                        }
                    }

                    // Returning right after the add stops the scan, so at most one row is added
                    // even when several entries are incomplete.
                    if (dr["FieldName"].ToString() != "")
                    {
                        dr["navigate"] = "GoodsServicessupplied.aspx";
                        dt.Rows.Add(dr);
                        return;
                    }

                }
            }
            else
            {
                // Having no active entry at all is reported as one prompt row that links to the
                // same edit page.
                dr["FormName"] = "Goods And Services";
                dr["FieldName"] = "Enter Goods Or Services";
                dr["navigate"] = "GoodsServicessupplied.aspx";
                dt.Rows.Add(dr);
            }
        }

        /// <summary>
        /// Checks the bank accounts that are not flagged as deleted, using the same
        /// first-incomplete-record pattern as the additional places: the first account with a gap
        /// adds one row, and the scan ends there. Unlike additional places, having no account at
        /// all is a gap and adds a prompt row.
        /// </summary>
        private void Check_BankAccountDetail()
        {
            List<BankAccountDetail> listBAD = obj.BankAccountDetails.Where(APB => APB.PartyID == partyid && APB.PartyPremiseID == premiseid && APB.delflag == 0).ToList();
            DataRow dr = dt.NewRow();
            if (listBAD.Count > 0)
            {
                foreach (BankAccountDetail objBAD in listBAD)
                {
                    // The account number is checked for presence only; its format is not
                    // validated.
                    if (objBAD.AccountNumber == null || objBAD.AccountNumber.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Bank Account Detail";
                            dr["FieldName"] = "Account Number";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + "Account Number";
                        }
                    }


                    // An account type of "0" counts as not selected, the same as blank.
                    if (objBAD.AccountType == null || objBAD.AccountType.Trim() == "" || objBAD.AccountType.Trim() == "0")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Bank Account Detail";
                            dr["FieldName"] = "Account Type";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Account Type";
                        }
                    }

                    if (objBAD.IFSCCode == null || objBAD.IFSCCode.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Bank Account Detail";
                            dr["FieldName"] = "IFSC Code ";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", IFSC Code";
                        }
                    }

                    if (objBAD.DocumentType == null || objBAD.DocumentType.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Bank Account Detail";
                            dr["FieldName"] = "Document Type ";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Document Type";
                        }
                    }

                    // Both the document type and the file path must be present for each account.
                    if (objBAD.DocumentPath == null || objBAD.DocumentPath.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Bank Account Detail";
                            dr["FieldName"] = "Document Path";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Document Path";
                        }
                    }

                    if (dr["FieldName"].ToString() != "")
                    {
                        // The row is added only when this account produced labels.
                        dr["navigate"] = "BankAccountDetail.aspx";
                        dt.Rows.Add(dr);
                    }

                    // Returns once this section's row is in the table, so later accounts are not
                    // checked.
                    for (int i = 0; dt.Rows.Count > i; i++)
                    {
                        if (dt.Rows[i]["navigate"].ToString() == "BankAccountDetail.aspx")
                        {
                            return;
                        }
                    }
                }
            }
            else
            {
                // Having no account is reported as one prompt row pointing to the bank page.
                dr["FormName"] = "Bank Account Detail";
                dr["FieldName"] = "Enter Bank Details";
                dr["navigate"] = "BankAccountDetail.aspx";
                dt.Rows.Add(dr);
            }
        }

        /// <summary>
        /// Checks the people stored as KMP rows with KMPType 0 and delflag 0 for this party and
        /// premise. Each person needs a name, father's name, birth date, mobile, designation and
        /// address. PAN is also required when nationality converts to 1. A document record is
        /// optional, but if one exists its image must be set. The first incomplete person adds the
        /// row and ends the scan; if there are no people at all, a prompt row is added instead.
        /// </summary>
        private void Check_ProprietorAllPartners()
        {
            List<KMP> listkmp = obj.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == premiseid && kmp.KMPType == 0 && kmp.delflag == 0).ToList();
            DataRow dr = dt.NewRow();
            if (listkmp.Count > 0)
            {
                foreach (KMP objKMPP in listkmp)
                {
                    // Every person uses the same row, and it is added only for the first person
                    // with a gap.
                    if (objKMPP.FirstName == null || objKMPP.FirstName.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "First Name";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + "First Name";
                        }
                    }


                    if (objKMPP.FatherFirstName == null || objKMPP.FatherFirstName.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Father First Name";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Father First Name";
                        }
                    }


                    // The birth date is numeric, so null or 0 means missing; pinno below uses the
                    // same test.
                    if (!(objKMPP.dob != null) || objKMPP.dob == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Date Of Birth";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Date Of Birth";
                        }
                    }

                    if (objKMPP.mobno == null || objKMPP.mobno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Mobile Number";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Mobile Number";
                        }
                    }


                    if (objKMPP.desig == null || objKMPP.desig.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Designation";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Designation";
                        }
                    }

                    // PAN is required only when nationality converts to 1. Convert.ToInt32 turns
                    // null into 0, so a person with no nationality skips the PAN check.
                    if (Convert.ToInt32(objKMPP.nationality) == 1)
                    {
                        if (objKMPP.PAN == null || objKMPP.PAN.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Proprietor & All Partners.";
                                dr["FieldName"] = "PAN Number";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", PAN Number";
                            }
                        }
                    }

                    if (objKMPP.flatno == null || objKMPP.flatno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Building No. / Flat No.";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Building No. / Flat No.";
                        }
                    }

                    if (objKMPP.roadno == null || objKMPP.roadno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Road / Street";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Road / Street";
                        }
                    }


                    if (objKMPP.village == null || objKMPP.village.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Locality / Village";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Locality / Village";
                        }
                    }

                    if (!(objKMPP.pinno != null) || objKMPP.pinno == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "Pincode";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Pincode";
                        }
                    }


                    // A state code of "0" and a city of "Select" (compared without trimming) both
                    // count as not chosen.
                    if (objKMPP.statecode == null || objKMPP.statecode.Trim() == "" || objKMPP.statecode == "0")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "State";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", State";
                        }
                    }

                    if (objKMPP.city == null || objKMPP.city.Trim() == "" || objKMPP.city == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Proprietor & All Partners.";
                            dr["FieldName"] = "City / District";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", City / District";
                        }
                    }

                    // Only the first document with delflag 0 for this person is looked at. A
                    // person with no document record gets no image gap from this check.
                    DocumentMaster doc = obj.DocumentMasters.Where(d => d.kmpid == objKMPP.ID && d.delflag == 0).FirstOrDefault();
                    if (doc != null)
                    {
                        if (doc.imagefl == null || doc.imagefl.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Proprietor & All Partners.";
                                dr["FieldName"] = "Image";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Image";
                            }
                        }
                    }

                    if (dr["FieldName"].ToString() != "")
                    {
                        dr["navigate"] = "ProprietorPartners.aspx";
                        dt.Rows.Add(dr);
                    }

                    // Stops at the first person who added this section's row, so the labels come
                    // from that person only.
                    for (int i = 0; dt.Rows.Count > i; i++)
                    {
                        if (dt.Rows[i]["navigate"].ToString() == "ProprietorPartners.aspx")
                        {
                            return;
                        }
                    }
                }
            }
            else
            {
                // Having no proprietor or partner rows at all is reported as a single prompt.
                dr["FormName"] = "Proprietor & All Partners.";
                dr["FieldName"] = "Enter Proprietor & All Partners Details";
                dr["navigate"] = "ProprietorPartners.aspx";
                dt.Rows.Add(dr);
            }

        }

        /// <summary>
        /// Checks KMP rows with KMPType 1 using the same fields as the proprietor check plus email.
        /// The document rules depend on the party's constitution, which is read by joining
        /// PartyPremises to PartyMasters. When a document record exists, any constitution other
        /// than 8 also needs a document type and file. When none exists, only constitution 8 is
        /// asked for image, type and document. Row, stop and prompt handling are the same as in the
        /// proprietor check.
        /// </summary>
        private void Check_PrimaryAuthorized()
        {
            List<KMP> listkmp = obj.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == premiseid && kmp.KMPType == 1 && kmp.delflag == 0).ToList();
            DataRow dr = dt.NewRow();

            if (listkmp.Count > 0)
            {
                foreach (KMP objKMPP in listkmp)
                {
                    if (objKMPP.FirstName == null || objKMPP.FirstName.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "First Name";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + "First Name";
                        }
                    }

                    if (objKMPP.FatherFirstName == null || objKMPP.FatherFirstName.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Father First Name";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Father First Name";
                        }
                    }

                    if (!(objKMPP.dob != null) || objKMPP.dob == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Date Of Birth";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Date Of Birth";
                        }
                    }

                    if (objKMPP.mobno == null || objKMPP.mobno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Mobile Number";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Mobile Number";
                        }
                    }


                    // Email is required here but is not checked for proprietors and partners.
                    if (objKMPP.email == null || objKMPP.email.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Email";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Email";
                        }
                    }


                    if (objKMPP.desig == null || objKMPP.desig.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Designation";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Designation";
                        }
                    }

                    // As in the proprietor check, a null nationality converts to 0, so PAN is then
                    // not required.
                    if (Convert.ToInt32(objKMPP.nationality) == 1)
                    {
                        if (objKMPP.PAN == null || objKMPP.PAN.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Primary Authorized Signatory";
                                dr["FieldName"] = "PAN Number";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", PAN Number";
                            }
                        }
                    }

                    if (objKMPP.flatno == null || objKMPP.flatno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Building No. / Flat No.";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Building No. / Flat No.";
                        }
                    }

                    if (objKMPP.roadno == null || objKMPP.roadno.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Road / Street";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Road / Street";
                        }
                    }


                    if (objKMPP.village == null || objKMPP.village.Trim() == "")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Locality / Village";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", Locality / Village";
                        }
                    }

                    if (!(objKMPP.pinno != null) || objKMPP.pinno == 0)
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "Pincode";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + " ,Pincode";
                        }
                    }

                    if (objKMPP.statecode == null || objKMPP.statecode.Trim() == "" || objKMPP.statecode == "0")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "State";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", State";
                        }
                    }

                    if (objKMPP.city == null || objKMPP.city.Trim() == "" || objKMPP.city == "Select")
                    {
                        if (dr["FieldName"].ToString() == "")
                        {
                            dr["FormName"] = "Primary Authorized Signatory";
                            dr["FieldName"] = "City / District";
                        }
                        else
                        {
                            dr["FieldName"] = dr["FieldName"] + ", City / District";
                        }
                    }

                    // Only the first document with delflag 0 for this signatory is looked at.
                    DocumentMaster doc = obj.DocumentMasters.Where(d => d.kmpid == objKMPP.ID && d.delflag == 0).FirstOrDefault();
                    if (doc != null)
                    {
                        if (doc.imagefl == null || doc.imagefl.Trim() == "")
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Primary Authorized Signatory";
                                dr["FieldName"] = "Image";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Image";
                            }
                        }

                        // Takes the constitution from the first joined premise row for the party.
                        // If the party has no premise, the result is null, and null != 8 is true
                        // for int?, so document type and file are still required in that case.
                        int? ConstitutionID = (from p in obj.PartyPremises
                                               join pm in obj.PartyMasters on p.PartyMasterID equals pm.ID
                                               where p.PartyMasterID == partyid
                                               select pm.ConstitutionMasterID).AsEnumerable().FirstOrDefault();
                        if (ConstitutionID != 8)
                        {
                            // A document type of "0" counts as not selected.
                            if (doc.DocType == null || doc.DocType.Trim() == "" || doc.DocType.Trim() == "0")
                            {
                                if (dr["FieldName"].ToString() == "")
                                {
                                    dr["FormName"] = "Primary Authorized Signatory";
                                    dr["FieldName"] = "Document Type";
                                }
                                else
                                {
                                    dr["FieldName"] = dr["FieldName"] + ", Document Type";
                                }
                            }

                            if (doc.filepdf == null || doc.filepdf.Trim() == "")
                            {
                                if (dr["FieldName"].ToString() == "")
                                {
                                    dr["FormName"] = "Primary Authorized Signatory";
                                    dr["FieldName"] = "Document";
                                }
                                else
                                {
                                    dr["FieldName"] = dr["FieldName"] + ", Document Path";
                                }
                            }
                        }
                    }
                    else
                    {
                        // Here ?? turns null into 0. So a party with no premise, or with no
                        // constitution set, falls outside the constitution-8 branch, and no
                        // document gap is reported.
                        int? ConstitutionID = (from p in obj.PartyPremises
                                               join pm in obj.PartyMasters on p.PartyMasterID equals pm.ID
                                               where p.PartyMasterID == partyid
                                               select pm.ConstitutionMasterID).AsEnumerable().FirstOrDefault() ?? 0;
                        // Example: constitution 8 with no document record adds "Image, Document
                        // Type, Document" as one group; any other constitution with no record adds
                        // nothing about the document.
                        if (ConstitutionID == 8)
                        {
                            if (dr["FieldName"].ToString() == "")
                            {
                                dr["FormName"] = "Primary Authorized Signatory";
                                dr["FieldName"] = "Image, Document Type, Document";
                            }
                            else
                            {
                                dr["FieldName"] = dr["FieldName"] + ", Image, Document Type, Document";
                            }
                        }
                    }

                    if (dr["FieldName"].ToString() != "")
                    {
                        dr["navigate"] = "PrimaryAuthorized.aspx";
                        dt.Rows.Add(dr);
                    }

                    // Stops once this section's row has been added, so later signatories are not
                    // checked.
                    for (int i = 0; dt.Rows.Count > i; i++)
                    {
                        if (dt.Rows[i]["navigate"].ToString() == "PrimaryAuthorized.aspx")
                        {
                            return;
                        }
                    }
                }
            }
            else
            {
                // Having no signatory row at all is reported as a single prompt.
                dr["FormName"] = "Primary Authorized Signatory";
                dr["FieldName"] = "Enter Primary Authorized Signatory";
                dr["navigate"] = "PrimaryAuthorized.aspx";
                dt.Rows.Add(dr);
            }

        }

        /// <summary>
        /// Checks the first verification record for this party and premise: acceptance, chosen
        /// signatory, place, designation and date. Numeric fields treat null and 0 the same. Only
        /// one record is examined, so the method adds at most one row; when there is no record, it
        /// adds a prompt row.
        /// </summary>
        private void Check_Verification()
        {
            VerificationGST objVari = obj.VerificationGSTs.Where(vari => vari.PartyMasterID == partyid && vari.PremiseID == premiseid).FirstOrDefault();
            DataRow dr = dt.NewRow();
            //Verfiication Start
            if (objVari != null)
            {
                // IsAccept is a number; any value other than null or 0 counts as accepted.
                if (objVari.IsAccept == null || objVari.IsAccept == 0)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Verification";
                        dr["FieldName"] = "Accept";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Accept";
                    }
                }

                // The signatory is stored as an id, so 0 means none was chosen.
                if (!(objVari.AuthorizedSignatoryID != null) || objVari.AuthorizedSignatoryID == 0)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Verification";
                        dr["FieldName"] = "Authorized Signatory";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Authorized Signatory";
                    }
                }

                if (objVari.Place == null || objVari.Place.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Verification";
                        dr["FieldName"] = "Place";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Place";
                    }
                }

                // Designation is text and is checked separately from the chosen signatory id.
                if (objVari.Designation == null || objVari.Designation.Trim() == "")
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Verification";
                        dr["FieldName"] = "Designation";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Designation";
                    }
                }

                // The verification date is numeric, so 0 counts as missing as well as null.
                if (!(objVari.varDate != null) || objVari.varDate == 0)
                {
                    if (dr["FieldName"].ToString() == "")
                    {
                        dr["FormName"] = "Verification";
                        dr["FieldName"] = "Verification Date";
                    }
                    else
                    {
                        dr["FieldName"] = dr["FieldName"] + ", Verification Date";
                    }
                }

                // The row is added only when at least one verification field is missing.
                if (dr["FieldName"].ToString() != "")
                {
                    dr["navigate"] = "Verification.aspx";
                    dt.Rows.Add(dr);
                }
            }
            else
            {
                // Having no verification record is reported as one prompt row.
                dr["FormName"] = "Verification";
                dr["FieldName"] = "Enter Verification Details";
                dr["navigate"] = "Verification.aspx";
                dt.Rows.Add(dr);
            }

        }

        /// <summary>
        /// Handles grid commands named "radwindow" by opening RadWindow1 on the page stored in the
        /// clicked row's navigate cell. Other command names are ignored.
        /// </summary>
        protected void rg_party_ItemCommand(object source, GridCommandEventArgs e)
        {
            if (e.CommandName == "radwindow")
            {
                RadWindow1.ShowContentDuringLoad = true;
                // VisibleOnPageLoad makes the window open as soon as this response renders, and
                // ShowContentDuringLoad shows the page while it is still loading.
                RadWindow1.VisibleOnPageLoad = true;
                // The cast lets cells be read by column unique name, so the command must come from
                // a data row that has a navigate column.
                GridDataItem item = e.Item as GridDataItem;
                
                // This undoes the hide that Page_Load applied earlier in the same request.
                RadWindow1.Visible = true;
                // The cell text is used as a path relative to the application root. Example: a
                // navigate value of BankAccountDetail.aspx opens
                // ~/BankAccountDetail.aspx?url=Validate.
                RadWindow1.NavigateUrl = "~/" + item["navigate"].Text + "?url=Validate";
            }
        }
    }
}
