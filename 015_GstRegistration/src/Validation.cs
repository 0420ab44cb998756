/*
 * Checks whether each section of a registration record stored in the database is complete, with
 * one public method per section. Each method returns 1 when every required field is filled, and 0
 * at the first empty, missing or placeholder value. Every method takes a party ID and a premise
 * ID, and some also take a row ID. It builds a fresh entity context over the one shared
 * EntityConnection, loads the matching rows and runs a fixed sequence of field tests that return
 * early. No method needs another to have run first; the only shared state is the connection field
 * and the obj field each call overwrites. Check_Validated instead returns a flag read from a
 * stored procedure.
 */
using System;
using System.Data;
using System.Data.EntityClient;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Data.Objects;
using System.Collections.Generic;
namespace GstRegistration
{
    /// <summary>
    /// Holds one EntityConnection per instance; callers create a Validation and call the Check_
    /// methods in any order, reading 1 as complete and 0 as incomplete.
    /// </summary>
    public class Validation
    {
        /// <summary>
        /// Built when the instance is constructed, from the string Utility.getconstr() returns;
        /// every context the methods create wraps this same connection object.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// Reassigned at the start of every method, so after a call it refers to that call's
        /// context; each method reads only the context it has just created.
        /// </summary>
        gstrcomp2Entities1 obj;
        /// <summary>
        /// Validates the party master row, its premise row and the premise's existing registrations
        /// together. Returns 0 at the first failing test in this order: party exists, proprietor
        /// name (constitution 8), legal name, PAN, nonzero constitution, other-constitution text
        /// (constitution 7), premise state code, jurisdiction fields, registration rows, then
        /// document type and path. Otherwise it returns 1.
        /// </summary>
        public int Check_TaxPayerDetail(decimal partyid, decimal premiseid)
        {
            int retval = 1;
            obj = new gstrcomp2Entities1(connection);
            // All three queries run before any test. FirstOrDefault yields null when no row
            // matches, and ToList yields an empty list, never null, so the later null and Count
            // tests cover the no-row cases.
            PartyMaster objParty = obj.PartyMasters.Where(party => party.ID == partyid).FirstOrDefault();
            PartyPremise objPremise = obj.PartyPremises.Where(pp => pp.PartyMasterID == partyid && pp.ID == premiseid).FirstOrDefault();
            List<ExistingRegistration> lstExistingRegRecord = obj.ExistingRegistrations.Where(
           party => party.PartyMasterID == partyid && party.PartyPremiseId == premiseid).ToList();
            if (objParty != null)
            {
                // Only constitution 8 requires a proprietor name; because of Trim, a
                // whitespace-only name counts as empty.
                if (objParty.ConstitutionMasterID == 8)
                {
                    if (objParty.ProprietorName == null || objParty.ProprietorName.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }
                }

                if (objParty.LegalNameasperState == null || objParty.LegalNameasperState.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }


                if (objParty.PANNo == null || objParty.PANNo.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }

                // The empty branch is the pass path; a null or zero ConstitutionMasterID fails
                // here. The constitution 8 test above runs first, so a null value has already
                // skipped it without failing.
                if (objParty.ConstitutionMasterID != null && objParty.ConstitutionMasterID != 0)
                {

                }
                else
                {
                    retval = 0;
                    return retval;
                }


                // Constitution 7 additionally requires ConstitutionOther text.
                if (objParty.ConstitutionMasterID == 7)
                {
                    if (objParty.ConstitutionOther == null || objParty.ConstitutionOther.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }
                }
                // A missing premise row for this party fails the check here.
                if (objPremise == null || objPremise.StateCode == null || objPremise.StateCode.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                //WARD State On
                if (objPremise.IsUnderCenterJuris != null && objPremise.IsUnderCenterJuris != 0)
                {

                }
                else
                {
                    // Reached only when IsUnderCenterJuris is null or 0, since a nonzero value
                    // skips the ward test. A WardCircle of "Select" is rejected just like a blank
                    // one.
                    if (objPremise.WardCircle == null || objPremise.WardCircle.Trim() == "" || objPremise.WardCircle.Trim() == "Select")
                    {
                        retval = 0;
                        return retval;
                    }
                }


                // Only the value 1 requires the three codes. Example: IsUnderCenterJuris 1 skips
                // the ward test and requires CommissionerateCode, DivisionCode and RangeCode. 0 or
                // null requires WardCircle and skips this block. Any other nonzero value, such as
                // 2, skips both.
                if (objPremise.IsUnderCenterJuris != null && objPremise.IsUnderCenterJuris == 1)
                {
                    if (string.IsNullOrEmpty(objPremise.CommissionerateCode) || objPremise.CommissionerateCode.Trim() == "Select"
                         || string.IsNullOrEmpty(objPremise.DivisionCode) || objPremise.DivisionCode.Trim() == "Select" ||
                         string.IsNullOrEmpty(objPremise.RangeCode) || objPremise.RangeCode.Trim() == "Select")
                    {
                        retval = 0;
                        return retval;
                    }

                }



                //check existing registration
                if (lstExistingRegRecord.Count > 0)
                {
                    // Every registration row needs a type, a number and a nonzero
                    // RegistrationDate. The continue moves on to the next row, and the first
                    // incomplete row returns 0.
                    foreach (var item in lstExistingRegRecord)
                    {
                        if (item.RegistrationType == null || item.RegistrationType.Trim() == "")
                        {
                            retval = 0;
                            return retval;
                        }
                        if (item.RegistrationNumber == null || item.RegistrationNumber.Trim() == "")
                        {
                            retval = 0;
                            return retval;
                        }
                        if (item.RegistrationDate != null && item.RegistrationDate != 0)
                        {
                            continue;
                        }
                        else
                        {
                            retval = 0;
                            return retval;
                        }
                    }
                    //check cin no for private limited
                    if (objParty.ConstitutionMasterID == 15 || objParty.ConstitutionMasterID == 9)
                    {
                        // Runs in memory on the loaded list, so "cin" is compared with C# ordinal
                        // string equality and a row stored as "CIN" does not satisfy it. This is
                        // reached only after every row has passed the loop above.
                        if (lstExistingRegRecord.Where(r => r.RegistrationType == "cin").Count() <= 0)
                        {
                            retval = 0;
                            return retval;
                        }
                    }
                }
                else //Count of Existing registration Failed
                {
                    // At least one existing registration row is required for every party, whatever
                    // its constitution.
                    retval = 0;
                    return retval;
                }




                //check document section
                if (objParty.TypeOfDocument == null || objParty.TypeOfDocument.Trim() == "" || objParty.TypeOfDocument == "Select")
                {
                    // A TypeOfDocument of "Select" fails just like a blank one; the party's
                    // document tests run only after all premise and registration tests have
                    // passed.
                    retval = 0;
                    return retval;
                }

                if (objParty.DocumentPath == null || objParty.DocumentPath.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }

            }
            else //Party Failed
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Validates one premise row of the party, ignoring rows whose Delflag is nonzero, then
        /// requires at least one live nature-of-business row for it. Returns 0 when the premise is
        /// missing, when any address, contact, possession or document field is blank, when
        /// StateCode is "0" or City is "Select", or when PIN is null or 0. Otherwise it returns 1.
        /// </summary>
        public int Check_PartyPremise(decimal partyid, decimal premiseid)
        {
            int retval = 1;
            obj = new gstrcomp2Entities1(connection);
            // Because of the Delflag == 0 filter, a deleted premise is treated the same as an
            // absent one.
            PartyPremise objPar = obj.PartyPremises.Where(party => party.PartyMasterID == partyid && party.ID == premiseid && party.Delflag == 0).FirstOrDefault();

            if (objPar != null)
            {
                if (objPar.BuildingNumber == null || objPar.BuildingNumber.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.Street == null || objPar.Street.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.Locality == null || objPar.Locality.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.StateCode == null || objPar.StateCode.Trim() == "" || objPar.StateCode.Trim() == "0")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.City == null || objPar.City.Trim() == "" || objPar.City.Trim() == "Select")
                {
                    retval = 0;
                    return retval;
                }
                // PIN is numeric on this entity, so 0 means unset; in Check_AdditionalBusiness the
                // PIN field is a string and is tested for blank instead.
                if (objPar.PIN == null || objPar.PIN == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.Email == null || objPar.Email.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.Mobile == null || objPar.Mobile.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.NatureofPossessionID == null || objPar.NatureofPossessionID.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.TypeOfDocument == null || objPar.TypeOfDocument.Trim() == "" )
                {
                    retval = 0;
                    return retval;
                }
                if (objPar.DocumentPath == null || objPar.DocumentPath.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }

                //check business
                List<PartyPremiseNatureBusiness> lstBus = obj.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == premiseid && n.delflag == 0).ToList();
                // Business rows are matched by premise ID and delflag 0 only. ToList never returns
                // null, so the Count test is what rejects an empty set.
                if (lstBus == null || lstBus.Count == 0)
                {
                    retval = 0;
                    return retval;
                }
            }
            else // party premise null
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Validates one additional place, chosen by AdditionalPlacesID under the given party and
        /// premise, skipping rows with nonzero delflag. Returns 0 when the row is missing, any
        /// address or contact field is blank, City is "Select", NatureofPossessionID is null or 0,
        /// or the place has no live business row. Otherwise it returns 1.
        /// </summary>
        public int Check_AdditionalBusiness(decimal partyid, decimal premiseid, decimal AdditionalPlacesID)
        {
            int retval = 1;
            obj = new gstrcomp2Entities1(connection);
            PartyAdditionalPlace objAdd = obj.PartyAdditionalPlaces.Where(APB => APB.PartyID == partyid && APB.PartyPremiseID == premiseid && APB.ID == AdditionalPlacesID && APB.delflag == 0).FirstOrDefault();


            if (objAdd != null)
            {

                if (objAdd.BuildingNo == null || objAdd.BuildingNo.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.StreetRoad == null || objAdd.StreetRoad.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.Area == null || objAdd.Area.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.StateCode == null || objAdd.StateCode.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.City == null || objAdd.City.Trim() == "" || objAdd.City == "Select")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.PIN == null || objAdd.PIN.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.Email == null || objAdd.Email.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objAdd.Mobile == null || objAdd.Mobile.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }

                // Unlike the premise check, where NatureofPossessionID is a string tested for
                // blank, here it is numeric and 0 means unset.
                if (objAdd.NatureofPossessionID == null || objAdd.NatureofPossessionID == 0)
                {
                    retval = 0;
                    return retval;
                }

                //check business
                List<AdditionalPlaceBusiness> lstBus = obj.AdditionalPlaceBusinesses.Where(n => n.AdditionalPlaceID == objAdd.ID && n.delflag == 0).ToList();
                // Business rows are looked up by the place's own ID, so only businesses attached
                // to this additional place count.
                if (lstBus == null || lstBus.Count == 0)
                {
                    retval = 0;
                    return retval;
                }


            }
            else // Additional Place Business failed
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Requires at least one active (IsActive 1) goods or service row for the party and
        /// premise. Goods rows need HSNCode and Name, Service rows need SACCode and Name, and rows
        /// of any other Type are not examined. These tests do not trim, so only null or exactly
        /// empty values fail. Example: with two Goods rows where the second has HSNCode "", the
        /// method returns 0 on reaching the second.
        /// </summary>
        public int Check_GoodsAndServices(decimal partyid, decimal premiseid)
        {
            obj = new gstrcomp2Entities1(connection);
            int retval = 1;
            List<GoodsServiceMaster> lstGoodsService = obj.GoodsServiceMasters.Where(APB => APB.PartyId == partyid && APB.PartyPremiseId == premiseid && APB.IsActive == 1).ToList();

            if (lstGoodsService.Count > 0)
            {
                foreach (var item in lstGoodsService)
                {
                    if (item.Type == "Goods")
                    {
                        if (item.HSNCode == null || item.Name == null || item.HSNCode == "" || item.Name == "")
                        {
                            retval = 0;
                            return retval;
                        }
                    }
                    if (item.Type == "Service")
                    {
                        if (item.SACCode == null || item.Name == null || item.SACCode == "" || item.Name == "")
                        {
                            retval = 0;
                            return retval;
                        }
                    }
                }

            }
            else // Goods and Service failed
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Validates a single bank account row, chosen by BankId under the party and premise,
        /// ignoring rows with nonzero delflag. An AccountType of "0" fails like a blank one, as
        /// does a blank account number, IFSC code, document type or document path. Otherwise it
        /// returns 1.
        /// </summary>
        public int Check_BankAccountDetail(decimal partyid, decimal premiseid,decimal BankId)
        {
            obj = new gstrcomp2Entities1(connection);
            int retval = 1;
            BankAccountDetail objBank = obj.BankAccountDetails.Where(APB => APB.PartyID == partyid && APB.PartyPremiseID == premiseid && APB.ID == BankId && APB.delflag == 0).FirstOrDefault();

            if (objBank != null)
            {
                if (objBank.AccountNumber == null || objBank.AccountNumber.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objBank.AccountType == null || objBank.AccountType.Trim() == "" || objBank.AccountType.Trim() == "0")
                {
                    retval = 0;
                    return retval;
                }
                if (objBank.IFSCCode == null || objBank.IFSCCode.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objBank.DocumentType == null || objBank.DocumentType.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objBank.DocumentPath == null || objBank.DocumentPath.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
            }
            else // Bank Failed
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Validates one KMP row of KMPType 0, chosen by kmpId and skipping rows with nonzero
        /// delflag. It requires names, a nonzero dob, a mobile number, a designation and PAN when
        /// nationality converts to 1. It also requires a full address, with a nonzero pinno, a
        /// statecode other than "0" and a city other than "Select". Email is not tested here.
        /// </summary>
        public int Check_ProprietorAllPartners(decimal partyid, decimal premiseid, decimal kmpId)
        {
            obj = new gstrcomp2Entities1(connection);
            int retval = 1; KMP objKMPP = obj.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == premiseid && kmp.ID == kmpId && kmp.KMPType == 0 && kmp.delflag == 0).FirstOrDefault();
            if (objKMPP != null)
            {
                if (objKMPP.FirstName == null || objKMPP.FirstName.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.FatherFirstName == null || objKMPP.FatherFirstName.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                // dob is numeric, and 0 is treated as no date.
                if (objKMPP.dob == null || objKMPP.dob == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.mobno == null || objKMPP.mobno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.desig == null || objKMPP.desig.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                //for indian PAN check
                if (Convert.ToInt32(objKMPP.nationality) == 1)
                {
                    // PAN is required only when nationality converts to 1; any other value skips
                    // this test.
                    if (objKMPP.PAN == null || objKMPP.PAN.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }
                }
                
                if (objKMPP.flatno == null || objKMPP.flatno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }

                if (objKMPP.roadno == null || objKMPP.roadno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.village == null || objKMPP.village.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.pinno == null || objKMPP.pinno == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.statecode == null || objKMPP.statecode.Trim() == "" || objKMPP.statecode == "0")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.city == null || objKMPP.city.Trim() == "" || objKMPP.city == "Select")
                {
                    retval = 0;
                    return retval;
                }
                // Only the first live document row for this KMP is examined. When none exists the
                // method still returns 1; only a document row with a blank imagefl fails.
                DocumentMaster doc = obj.DocumentMasters.Where(kmp => kmp.kmpid == objKMPP.ID && kmp.delflag == 0).FirstOrDefault();
                if (doc != null)
                {
                    if (doc.imagefl == null || doc.imagefl.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }

                }




            }
            else // Kmmp Failed
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Runs the same field tests as Check_ProprietorAllPartners but on a KMPType 1 row, and
        /// also requires email. Here the document row is mandatory: a missing row fails, and its
        /// imagefl must be filled. DocType and filepdf are also required unless the party's
        /// constitution is 8.
        /// </summary>
        public int Check_PrimaryAuthorized(decimal partyid, decimal premiseid, decimal kmpId)
        {
            obj = new gstrcomp2Entities1(connection);
            int retval = 1;
            KMP objKMPP = obj.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == premiseid && kmp.ID == kmpId && kmp.KMPType == 1 && kmp.delflag == 0).FirstOrDefault();
            if (objKMPP != null)
            {
                if (objKMPP.FirstName == null || objKMPP.FirstName.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.FatherFirstName == null || objKMPP.FatherFirstName.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.dob == null || objKMPP.dob == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.mobno == null || objKMPP.mobno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.email == null || string.IsNullOrEmpty(objKMPP.email.Trim()))
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.desig == null || objKMPP.desig.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                //for indian PAN check
                if (Convert.ToInt32(objKMPP.nationality) == 1)
                {
                    if (objKMPP.PAN == null || objKMPP.PAN.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }
                }
                if (objKMPP.flatno == null || objKMPP.flatno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.roadno == null || objKMPP.roadno.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.village == null || objKMPP.village.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.pinno == null || objKMPP.pinno == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.statecode == null || objKMPP.statecode.Trim() == "" || objKMPP.statecode == "0")
                {
                    retval = 0;
                    return retval;
                }
                if (objKMPP.city == null || objKMPP.city.Trim() == "" || objKMPP.city == "Select")
                {
                    retval = 0;
                    return retval;
                }

                DocumentMaster doc = obj.DocumentMasters.Where(kmp => kmp.kmpid == objKMPP.ID && kmp.delflag == 0).FirstOrDefault();
                if (doc != null)
                {
                    if (doc.imagefl == null || doc.imagefl.Trim() == "")
                    {
                        retval = 0;
                        return retval;
                    }

                    // Joins the party's premise rows to its master row and takes the first
                    // ConstitutionMasterID returned; AsEnumerable makes FirstOrDefault run in
                    // memory over the query results. A party with no premise row yields null.
                    int? ConstitutionMasterId = (from p in obj.PartyPremises
                                                 join pm in obj.PartyMasters on p.PartyMasterID equals pm.ID
                                                 where p.PartyMasterID == partyid
                                                 select pm.ConstitutionMasterID).AsEnumerable().FirstOrDefault();
                    // A null constitution becomes 0, which differs from 8, so a party without a
                    // premise row or without a constitution must still supply DocType and filepdf.
                    if (!ConstitutionMasterId.HasValue)
                        ConstitutionMasterId = 0;

                    if (ConstitutionMasterId != 8)
                    {

                        // A DocType of "0" fails like a blank one.
                        if (doc.DocType == null || doc.DocType.Trim() == "" || doc.DocType.Trim() == "0")
                        {
                            retval = 0;
                            return retval;
                        }
                        if (doc.filepdf == null || doc.filepdf.Trim() == "")
                        {
                            retval = 0;
                            return retval;
                        }
                    }


                }
                else // document null 
                {
                    retval = 0;
                    return retval;
                }


            }
            else // Kmmp Primary Authorized 
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
       
        /// <summary>
        /// Validates the verification row for the party and premise. IsAccept,
        /// AuthorizedSignatoryID and varDate must be nonzero, and Place and Designation must be
        /// non-blank. A missing row or any failing field returns 0, otherwise 1; when several rows
        /// match, only the first one the query returns is checked.
        /// </summary>
        public int Check_Verification(decimal partyid, decimal premiseid)
        {
            obj = new gstrcomp2Entities1(connection);
            int retval = 1;
            VerificationGST objVARI = obj.VerificationGSTs.Where(vari => vari.PartyMasterID == partyid && vari.PremiseID == premiseid).FirstOrDefault();
            if (objVARI != null)
            {
                if (objVARI.IsAccept == null || objVARI.IsAccept == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objVARI.AuthorizedSignatoryID == null || objVARI.AuthorizedSignatoryID == 0)
                {
                    retval = 0;
                    return retval;
                }
                if (objVARI.Place == null || objVARI.Place.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objVARI.Designation == null || objVARI.Designation.Trim() == "")
                {
                    retval = 0;
                    return retval;
                }
                if (objVARI.varDate == null || objVARI.varDate == 0)
                {
                    retval = 0;
                    return retval;
                }
            }
            else
            {
                retval = 0;
                return retval;
            }
            return retval;
        }
        /// <summary>
        /// Instead of testing fields, returns the IsValidated value of the first row produced by
        /// the usp_GetIsValidated stored procedure, converted to int. No result row gives 0. Any
        /// other number is passed through as is, so the result is not limited to 0 and 1.
        /// </summary>
        public int Check_Validated(decimal partyid, decimal premiseid)
        {
            int IsValidated = 0;
            obj = new gstrcomp2Entities1(connection);
            usp_GetIsValidated_Result objIsValidatedProp = obj.usp_GetIsValidated(partyid, premiseid).AsEnumerable().FirstOrDefault();
            if (objIsValidatedProp != null)
            {
                // Convert.ToInt32 maps a null IsValidated to 0, so a row without a value reads the
                // same as no row at all.
                IsValidated = Convert.ToInt32(objIsValidatedProp.IsValidated);
            }
            else
            {
                IsValidated = 0;
            }
            return IsValidated;
        }
    }
}
