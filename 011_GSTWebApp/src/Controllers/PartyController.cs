/*
 * Keeps client (party) records and their premises, and sets which dealer type, and so which return
 * types, apply to each premise. Index lists every active premise with its party and dealer type.
 * The PartyMaster pair shows and saves the client form: an edit writes through the context and an
 * insert goes through a stored procedure, and both redirect to Index on success. The
 * PartyReturnTypeMap pair shows each dealer type for one premise as a partial view, then swaps the
 * premise's mapping and expands it into one return-type row per linked return type. Each action
 * opens its own context in the shared field, and success or error text is handed to the next
 * request through TempData.
 */
using GSTWebApp.Entity;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Web.Mvc;

namespace GSTWebApp.Controllers
{
    [Authorize]
    [ValidateSession]
    public class PartyController : Controller
    {
        /// <summary>
        /// Every action assigns a new GSTContext here before querying, and
        /// DealerTypeReturnTypeMapping assigns one again when it is called.
        /// </summary>
        GSTContext dbContext;
        string CompId = System.Web.Configuration.WebConfigurationManager.AppSettings["CompId"];

        /// <summary>The clients' premises with their dealer type, where a saved client leads back to.</summary>
        public ActionResult Index()
        {
            dbContext = new GSTContext();
            // Active parties are inner-joined to their active premises, so a party without
            // premises is left out and a party with two premises gives two rows. The dealer-type
            // map is left-joined on the (party, premise) pair and then on to the dealer-type
            // master, so an unmapped premise still appears with a null DealerTypeText. The sort by
            // PartyName runs in memory after AsEnumerable.
            List<PartyShow> parties = (from p in dbContext.entPartyMaster.Where(x => x.Delflag == 0)
                                       join pr in dbContext.entPartyPremise.Where(x => x.Delflag == 0) on p.ID equals pr.PartyMasterID
                                       join d in dbContext.entPartyDealerTypeMap.Where(x => x.DelFlag == 0) on new { a = pr.PartyMasterID, b = pr.ID } equals new { a = d.PartyId, b = d.PremiseId } into dm
                                       from d in dm.DefaultIfEmpty()
                                       join t in dbContext.entDealerTypeMaster on d.DealerTypeId equals t.Id into tm
                                       from t in tm.DefaultIfEmpty()
                                       select new { p.ID, PremiseId = pr.ID, p.PartyName, pr.PremiseName, pr.ProvisinalNumber, pr.IsApplicable, pr.ApplicableFrom, t.DealerTypeText })
                                      .AsEnumerable()
                                      .Select(s => new PartyShow { PartyId = s.ID, PremiseId = s.PremiseId, PartyName = s.PartyName, PremiseName = s.PremiseName, GSTIN = s.ProvisinalNumber, IsApplicable = s.IsApplicable, ApplicableFrom = s.ApplicableFrom, DealerTypeText = s.DealerTypeText })
                                      .OrderBy(x => x.PartyName).ToList();
            ViewBag.Heading = "Client List";
            return View(parties);
        }

        /// <summary>
        /// For each active dealer type the left join looks for this premise's active mapping, so
        /// the partial view gets one row per dealer type. Example: with three dealer types and the
        /// premise mapped to the second from month 4, that row has FlagN1 1 and month 4. The other
        /// two rows have Id 0, FlagN1 0 and the current month and year.
        /// </summary>
        public ActionResult PartyReturnTypeMap(decimal PartyId, decimal PremiseId)
        {
            List<PartyDealerTypeMap> map = new List<PartyDealerTypeMap>();
            try
            {
                dbContext = new GSTContext();
                map = (from r in dbContext.entDealerTypeMaster.Where(x => x.DelFlag == 0)
                       join ps in dbContext.entPartyDealerTypeMap.Where(y => y.DelFlag == 0 && y.PartyId == PartyId && y.PremiseId == PremiseId)
                           on r.Id equals ps.DealerTypeId into pr
                       from p in pr.DefaultIfEmpty()
                       select new
                       {
                           // Because p comes from DefaultIfEmpty, its columns are null for dealer
                           // types this premise does not use. These checks replace them with 0, or
                           // with the current month and year, so that the non-nullable fields of
                           // the model can be filled.
                           Id = p.Id == null ? 0 : p.Id,
                           PartyId = PartyId,
                           PremiseId = PremiseId,
                           DealerTypeId = r.Id,
                           ApplicableFromMonth = p.ApplicableFromMonth == null ? DateTime.Now.Month : p.ApplicableFromMonth,
                           ApplicableFromYear = p.ApplicableFromYear == null ? DateTime.Now.Year : p.ApplicableFromYear,
                           FlagC1 = r.DealerTypeText,
                           FlagN1 = p.Id == null ? 0 : 1,
                           DelFlag = 0
                       })
                       .AsEnumerable()
                       .Select(s => new PartyDealerTypeMap()
                       {
                           Id = s.Id,
                           PartyId = Convert.ToInt32(s.PartyId),
                           PremiseId = Convert.ToInt32(s.PremiseId),
                           DealerTypeId = s.DealerTypeId,
                           ApplicableFromMonth = s.ApplicableFromMonth,
                           ApplicableFromYear = s.ApplicableFromYear,
                           FlagC1 = s.FlagC1,
                           FlagN1 = s.FlagN1,
                           DelFlag = s.DelFlag
                       }).OrderBy(x => x.FlagC1).ToList();


                // FlagN1 is 1 only on rows that had a mapping. When none did, 0 is passed on, and
                // neither list has an item 0, so no month or year starts selected.
                var mappedDealerType = (from x in map where x.FlagN1 == 1 select x).FirstOrDefault();

                ViewBag.ApplicableMonth = ApplicableMonth(mappedDealerType == null ? 0 : mappedDealerType.ApplicableFromMonth);
                ViewBag.ApplicableYear = ApplicableYear(mappedDealerType == null ? 0 : mappedDealerType.ApplicableFromYear);
                // The note query replaces dbContext, which does no harm here because map was
                // already read into memory by ToList.
                ViewBag.Note = DealerTypeReturnTypeMapping();

            }
            catch (Exception ex)
            {
                // The partial view is still returned, carrying whatever map held when the error
                // happened (an empty list if the query failed).
                ModelState.AddModelError("", ex.Message);
            }
            return PartialView("_PartyReturnTypeMap", map);
        }

        /// <summary>
        /// Answers with JSON isSaved and message. The checks add to one message, so posting no
        /// month and no year gives "\n Please select Applicable From Month\n Please select
        /// Applicable From Year", and nothing is written unless the message is empty.
        /// </summary>
        [HttpPost]
        public JsonResult PartyReturnTypeMap(PartyDealerTypeMap objModel)
        {
            bool isSaved = false;
            string message = "";
            if (objModel.DealerTypeId == 0)
                message = "Please select Applicable Dealer";
            if (objModel.ApplicableFromMonth == 0)
                message += "\n Please select Applicable From Month";
            if (objModel.ApplicableFromYear == 0)
                message += "\n Please select Applicable From Year";

            if (message.Length == 0)
            {
                dbContext = new GSTContext();
                try
                {
                    if (objModel != null)
                    {
                        // Deletes outright only the first row for this party and premise, whatever
                        // its DelFlag, so that the posted mapping can take its place.
                        var map = dbContext.entPartyDealerTypeMap.FirstOrDefault(s => s.PartyId == objModel.PartyId && s.PremiseId == objModel.PremiseId);
                        if (map != null)
                        {
                            dbContext.entPartyDealerTypeMap.Remove(map);
                        }

                        // Deletes every return-type row for the premise, whatever its DelFlag,
                        // before the rows for the new dealer type are added.
                        var premisemap = dbContext.entPartyReturnTypeMap.Where(s => s.PartyId == objModel.PartyId && s.PremiseId == objModel.PremiseId);
                        if (premisemap != null)
                        {
                            dbContext.entPartyReturnTypeMap.RemoveRange(premisemap);
                        }


                        // The first save of a mapping marks an active premise as applicable and
                        // sets ApplicableFrom from the current date through Utility.DateToNumber.
                        // A premise that is already applicable keeps its date.
                        var party = dbContext.entPartyPremise.FirstOrDefault(x => x.Delflag == 0 && x.PartyMasterID == objModel.PartyId && x.ID == objModel.PremiseId);
                        if (party != null)
                        {
                            if (party.IsApplicable == null || party.IsApplicable != 1)
                            {
                                party.IsApplicable = 1;
                                party.ApplicableFrom = Utility.DateToNumber(DateTime.Now);
                            }

                        }

                        // The posted model becomes the new dealer-type row. Each active return
                        // type linked to that dealer type becomes one PartyReturnTypeMap carrying
                        // the same month and year, so a dealer type with three return types adds
                        // three rows.
                        dbContext.entPartyDealerTypeMap.Add(objModel);
                        List<PartyReturnTypeMap> typeMap = (from r in dbContext.entDealerTypeReturnTypeMap.Where(x => x.DelFlag == 0 && x.DealerTypeId == objModel.DealerTypeId)
                                   select new { r.ReturnTypeId })
                 .AsEnumerable()
                 .Select(s => new PartyReturnTypeMap()
                 {
                     PartyId = objModel.PartyId,
                     PremiseId = objModel.PremiseId,
                     ReturnTypeId = s.ReturnTypeId,
                     ApplicableFromMonth = objModel.ApplicableFromMonth,
                     ApplicableFromYear = objModel.ApplicableFromYear,
                     DelFlag = 0
                 }).ToList();

                        if (typeMap != null)
                        {
                            dbContext.entPartyReturnTypeMap.AddRange(typeMap);
                            // A single SaveChanges sends the deletions, the premise update and the
                            // new rows together. If it throws, the catch returns the exception
                            // text with isSaved false.
                            dbContext.SaveChanges();
                            message = "Record Saved Successfully";
                            // TempData carries the success text to the page the client loads next,
                            // since this action only returns JSON.
                            TempData["Success"] = message;
                            isSaved = true;
                        }
                    }
                }
                catch (Exception ex)
                {
                    message = ex.Message;
                }
            }
            var jsonData = new { isSaved = isSaved, message = message };
            return Json(jsonData);
        }

        /// <summary>
        /// Gives the current year and then the year before, newest first. Example: if the current
        /// year is Y, the items are Y and Y-1, and the one equal to SelectedYear is marked
        /// selected.
        /// </summary>
        private List<SelectListItem> ApplicableYear(int SelectedYear)
        {
            List<SelectListItem> year = new List<SelectListItem>();
            int i = DateTime.Now.Year;
            while (i >= DateTime.Now.Year - 1) //ViewBag.ApplicableYear
            {
                year.Add(new SelectListItem { Text = i.ToString(), Value = i.ToString(), Selected = (i == SelectedYear) });
                i--;
            }
            return year;
        }

        /// <summary>
        /// Gives twelve items whose values run "1" to "12" and whose text comes from
        /// Utility.MonthName. Only the item equal to SelectedMonth is selected.
        /// </summary>
        private List<SelectListItem> ApplicableMonth(int SelectedMonth)
        {
            List<SelectListItem> month = new List<SelectListItem>();
            for (int i = 1; i <= 12; i++) //ViewBag.ApplicableMonth
            {
                month.Add(new SelectListItem { Text = Utility.MonthName(i), Value = i.ToString(), Selected = (i == SelectedMonth) });
            }
            return month;
        }

        /// <summary>
        /// Builds the HTML note showing which return types each dealer type brings. Links whose
        /// dealer type or return type is inactive are dropped by the join and the where clause, so
        /// a dealer type with no active links gets no line.
        /// </summary>
        private string DealerTypeReturnTypeMapping()
        {
            dbContext = new GSTContext();
            var dealerReturnTypeMaps = (from ps in dbContext.entDealerTypeReturnTypeMap.Where(x => x.DelFlag == 0)
                          join pr in dbContext.entDealerTypeMaster.Where(y => y.DelFlag == 0)
                              on ps.DealerTypeId equals pr.Id
                          from t in dbContext.entReturnTypeMaster.Where(z => z.DelFlag == 0 && z.Id == ps.ReturnTypeId)
                          select
                              new { ps.Id, ps.DealerTypeId, ps.ReturnTypeId, FlagC1 = pr.DealerTypeText, FlagC2 = t.ReturnTYpeText, DelFlag = 0 })
                 .AsEnumerable()
                 .Select(s => new DealerTypeReturnTypeMap()
                 {
                     Id = s.Id,
                     DealerTypeId = s.DealerTypeId,
                     ReturnTypeId = s.ReturnTypeId,
                     FlagC1 = s.FlagC1,
                     FlagC2 = s.FlagC2,
                     DelFlag = s.DelFlag

                 }).OrderBy(x => x.FlagC1).ToList();



            string note = "";
            // ToLookup keeps groups in the order their keys first appear, so the earlier sort by
            // dealer-type text sets the order of the lines.
            ILookup<string, DealerTypeReturnTypeMap> results = dealerReturnTypeMaps.ToLookup(x => x.FlagC1);
            foreach (var result in results)
            {
                // Example: dealer type A linked to X and Y gives "<br/><b>A -</b> X, Y, ". Trim
                // then removes the trailing space and TrimEnd the last comma, leaving "...X, Y".
                // The text before is not touched because it ends in a letter and the whole note
                // starts with "<br/>".
                note += "<br/><b>" + result.Key + " -</b> ";
                foreach (var nameMapping in results[result.Key])
                {
                    note += nameMapping.FlagC2 + ", ";
                }
                note = note.Trim().TrimEnd(',');
            }
            return note;
        }

        /// <summary>
        /// Without both ids the form opens on an empty model for a new client. With both, it loads
        /// the active party, then copies the state code, provisional number, ward and GST login
        /// from the premise into the model, because the form holds those premise fields on
        /// PartyMaster.
        /// </summary>
        [HttpGet]
        public ActionResult PartyMaster(decimal? PartyId, decimal? PremiseId)
        {
            dbContext = new GSTContext();
            PartyMaster model = new PartyMaster();
            ViewBag.Constitution = dbContext.entConstitution.Select(c => new SelectListItem { Value = c.Id.ToString(), Text = c.Name }).ToList();
            ViewBag.State = dbContext.entStateMas.Select(c => new SelectListItem { Value = c.StateCode.ToString(), Text = c.State }).ToList();
            // The ward list holds only the "-1" Select item until a state is known. After that it
            // comes from GetWard, here or through BindDropdownWard.
            ViewBag.WardList = new List<SelectListItem>() { new SelectListItem() { Value = "-1", Text = "Select" } }.ToList();
            if (PartyId != null && PremiseId != null)
            {
                model = dbContext.entPartyMaster.Where(x => x.Delflag == 0 && x.ID == PartyId).FirstOrDefault();
                var premise = dbContext.entPartyPremise.Where(x => x.ID == PremiseId).FirstOrDefault();
                model.statecode = premise.StateCode; model.ProvisinalNumber = premise.ProvisinalNumber; model.ward = premise.WardCircle; model.GSTLogin = premise.GSTLogin;
                ViewBag.WardList = GetWard(model.statecode, model.ward);
            }
            ViewBag.Heading = "Client Master";
            return View(model);
        }

        [HttpPost]
        public ActionResult PartyMaster(PartyMaster objPartyMaster, decimal? PartyId, decimal? PremiseId)
        {
            dbContext = new GSTContext();
            try
            {
                if (ModelState.IsValid)
                {
                    // The provisional number must start with the state code, and its next ten
                    // characters must equal the PAN, ignoring case. Example: state code "27" and
                    // PAN "ABCDE1234F" need a number starting "27ABCDE1234F". A number shorter
                    // than twelve characters makes Substring throw, and the catch turns that into
                    // a model error.
                    if (objPartyMaster.ProvisinalNumber.Substring(0, 2) != objPartyMaster.statecode || objPartyMaster.ProvisinalNumber.Substring(2, 10).ToLower() != objPartyMaster.PANNo.ToLower())
                    {
                        ModelState.AddModelError("", "Provisional Number is not valid");
                    }
                    else if (PartyId != null && PremiseId != null)
                    {
                        // When both ids are posted, the existing party and premise are edited
                        // through the context instead of going through the stored procedure.
                        var party = dbContext.entPartyMaster.Where(x => x.ID == PartyId).FirstOrDefault();
                        var premise = dbContext.entPartyPremise.Where(x => x.ID == PremiseId).FirstOrDefault();

                        if (party != null && premise != null)
                        {
                            // Counts active premises with the same provisional number, ignoring
                            // case, but leaves out the premise being edited so that saving it
                            // unchanged is not flagged.
                            int duplicateCount = dbContext.entPartyPremise.Where(p => p.ProvisinalNumber.ToLower() == objPartyMaster.ProvisinalNumber.ToLower() && p.ID != PremiseId && p.Delflag == 0).Count();
                            if (duplicateCount > 0)
                            {
                                ModelState.AddModelError("", "This provisional number is already exist....");
                            }
                            else
                            {
                                // Optional text fields are stored as "" when empty or null and are
                                // trimmed otherwise. The name and PAN are kept with their case as
                                // typed.
                                party.PartyName = objPartyMaster.PartyName.Trim();
                                party.PANNo = objPartyMaster.PANNo.Trim();
                                party.ProprietorName = string.IsNullOrEmpty(objPartyMaster.ProprietorName) ? "" : objPartyMaster.ProprietorName.Trim();
                                party.TradeName = string.IsNullOrEmpty(objPartyMaster.TradeName) ? "" : objPartyMaster.TradeName.Trim();
                                party.ConstitutionMasterID = objPartyMaster.ConstitutionMasterID;
                                party.LegalNameasperState = string.IsNullOrEmpty(objPartyMaster.LegalNameasperState) ? "" : objPartyMaster.LegalNameasperState.Trim();
                                premise.StateCode = objPartyMaster.statecode;
                                premise.ProvisinalNumber = objPartyMaster.ProvisinalNumber;
                                premise.WardCircle = objPartyMaster.ward;
                                party.CenterJurisdiction = string.IsNullOrEmpty(objPartyMaster.CenterJurisdiction) ? "" : objPartyMaster.CenterJurisdiction.Trim();
                                party.email = objPartyMaster.email.Trim();
                                party.mobileno = objPartyMaster.mobileno.Trim();
                                premise.GSTLogin = objPartyMaster.GSTLogin.Trim();
                                premise.GSTPassword = objPartyMaster.GSTPassword;

                                // SaveChanges returns the number of rows written. If every posted
                                // value matches what is stored, it returns 0, there is no
                                // redirect, and the form is shown again with no error.
                                if (dbContext.SaveChanges() > 0)
                                {
                                    TempData["Success"] = "Client Premise details saved successfully...";
                                    return RedirectToAction("Index", "Party");
                                }
                            }
                        }
                    }
                    else
                    {
                        // For a new client the duplicate check covers every active premise.
                        int duplicateCount = dbContext.entPartyPremise.Where(p => p.ProvisinalNumber.ToLower() == objPartyMaster.ProvisinalNumber.ToLower() && p.Delflag == 0).Count();
                        if (duplicateCount > 0)
                        {
                            ModelState.AddModelError("", "This provisional number is already exist....");
                        }
                        else
                        {

                            // Parameters for usp_PartyMasterInsert: ID and Delflag are 0, the
                            // party name is stored lowercased and the PAN uppercased, and the user
                            // id comes from Session["USERID"]. Fields the form does not collect
                            // are sent as "" or 0.
                            SqlParameter[] p ={
                        new System.Data.SqlClient.SqlParameter("@ID", System.Convert.ToInt32("0")),
                        new System.Data.SqlClient.SqlParameter("@PartyName", objPartyMaster.PartyName.ToLower().Trim()),
                        new System.Data.SqlClient.SqlParameter("@PANNo", objPartyMaster.PANNo.ToUpper().Trim()),
                        new System.Data.SqlClient.SqlParameter("@ProprietorName", string.IsNullOrEmpty(objPartyMaster.ProprietorName) ? "" : objPartyMaster.ProprietorName.Trim()),
                        new System.Data.SqlClient.SqlParameter("@TradeName", string.IsNullOrEmpty(objPartyMaster.TradeName) ? "" : objPartyMaster.TradeName.Trim()),
                        new System.Data.SqlClient.SqlParameter("@Delflag", System.Convert.ToInt32("0")),
                        new System.Data.SqlClient.SqlParameter("@ConstitutionMasterID",System.Convert.ToInt32(objPartyMaster.ConstitutionMasterID)),
                        new System.Data.SqlClient.SqlParameter("@ConstitutionOther", ""),
                        new System.Data.SqlClient.SqlParameter("@statecode", objPartyMaster.statecode.Trim()),
                        new System.Data.SqlClient.SqlParameter("@ProvisinalNumber", objPartyMaster.ProvisinalNumber.Trim()),
                        new System.Data.SqlClient.SqlParameter("@LegalNameasperState",string.IsNullOrEmpty(objPartyMaster.LegalNameasperState) ? "":objPartyMaster.LegalNameasperState.Trim()),
                        new System.Data.SqlClient.SqlParameter("@WardCircle", objPartyMaster.ward.Trim()),
                        new System.Data.SqlClient.SqlParameter("@CenterJurisdiction", string.IsNullOrEmpty(objPartyMaster.CenterJurisdiction) ? "" : objPartyMaster.CenterJurisdiction.Trim()),
                        new System.Data.SqlClient.SqlParameter("@Reason", ""),
                        new System.Data.SqlClient.SqlParameter("@userid", Session["USERID"].ToString()),
                        new System.Data.SqlClient.SqlParameter("@usertype", System.Convert.ToInt32("0")),
                        new System.Data.SqlClient.SqlParameter("@emailid", objPartyMaster.email.Trim()),
                        new System.Data.SqlClient.SqlParameter("@mobileno",objPartyMaster.mobileno.Trim()),
                        new System.Data.SqlClient.SqlParameter("@GstLogin",objPartyMaster.GSTLogin.Trim()),
                        new System.Data.SqlClient.SqlParameter("@GstPassword",objPartyMaster.GSTPassword.Trim()),
                        new System.Data.SqlClient.SqlParameter("@IsCenterJuri", System.Convert.ToInt32("0")),
                        new System.Data.SqlClient.SqlParameter("@Commissionerate", ""),
                        new System.Data.SqlClient.SqlParameter("@Division", ""),
                        new System.Data.SqlClient.SqlParameter("@Range", "")};



                            // The procedure's first result is read as a decimal, and a positive
                            // value is taken as success. An empty result gives 0 through
                            // FirstOrDefault, so the form is shown again.
                            var i = dbContext.Database.SqlQuery<decimal>("usp_PartyMasterInsert @ID,@PartyName,@PANNo,@ProprietorName,@TradeName, @Delflag,@ConstitutionMasterID,@ConstitutionOther,@statecode,@ProvisinalNumber,@LegalNameasperState,@WardCircle,@CenterJurisdiction,@Reason,@userid,@usertype, @emailid, @mobileno, @GstLogin, @GstPassword, @IsCenterJuri, @Commissionerate, @Division, @Range", p).ToList().FirstOrDefault();
                            if (i > 0)
                            {
                                TempData["Success"] = "Client Premise details saved successfully...";
                                return RedirectToAction("Index", "Party");
                            }
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                // Any exception, including the Substring error above, is shown to the user as a
                // model error on the re-shown form.
                ModelState.AddModelError("", ex.Message);
            }

            // ViewBag does not survive into this POST, so the dropdowns are built again before the
            // form is re-shown. A state code of "0" means no state was picked, which leaves only
            // the placeholder ward item.
            ViewBag.Constitution = dbContext.entConstitution.Select(c => new SelectListItem { Value = c.Id.ToString(), Text = c.Name }).ToList();
            ViewBag.State = dbContext.entStateMas.Select(c => new SelectListItem { Value = c.StateCode.ToString(), Text = c.State }).ToList();
            if (objPartyMaster.statecode != "0")
            {
                ViewBag.WardList = GetWard(objPartyMaster.statecode, objPartyMaster.ward);
            }
            else
            {
                ViewBag.WardList = new List<SelectListItem>() { new SelectListItem() { Value = "-1", Text = "Select" } }.ToList();
            }
            // Joins every ModelState error with "<br/>", including those from model validation.
            // The result is an empty string when the form is re-shown with no errors, as after a
            // save that wrote nothing.
            TempData["Error"] = string.Join("<br/>", ModelState.Values.SelectMany(v => v.Errors).Select(x => x.ErrorMessage));
            return View(objPartyMaster);
        }

        /// <summary>
        /// Turns the rows of the first table from Utility.GetWard into items with WardCode as the
        /// value and WardName as the text. A row is selected when its name matches WardName,
        /// ignoring case, so passing "" selects none unless a ward name is empty.
        /// </summary>
        private List<SelectListItem> GetWard(string stateCode, string WardName)
        {
            return Utility.GetWard(stateCode).Tables[0].Rows.Cast<DataRow>()
                            .Select(Row => new SelectListItem()
                            {
                                Value = Row["WardCode"].ToString(),
                                Text = Row["WardName"].ToString(),
                                Selected = (WardName.ToUpper() == Row["WardName"].ToString().ToUpper())
                            }).ToList();

        }

        /// <summary>
        /// Called from the client with a state code as id to refill the ward dropdown. It allows
        /// GET and preselects no ward.
        /// </summary>
        public JsonResult BindDropdownWard(string id)
        {
            var findWard = GetWard(id, "");
            SelectList wards = new SelectList(findWard, "Value", "Text");
            return Json(wards, JsonRequestBehavior.AllowGet);
        }
    }
}
