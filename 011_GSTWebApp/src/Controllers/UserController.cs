/*
 * Manages employee and admin accounts, the clients each employee is assigned to (party, premise,
 * GSTN and return type), password changes and the signed-in user's profile and image. Data goes
 * through the GSTContext Entity Framework context, either as LINQ over its sets or as stored
 * procedures called with SqlParameter arrays; a few lookups go through Utility helpers that return
 * DataSets. Most actions put a new context into the dbContext field, and company-scoped work uses
 * the CompId app setting. Failures are caught and reported through TempData["Error"], or in JSON
 * actions through a status/msg object. Role mapping runs in three steps: ManageUserRole GET lists
 * clients, BindPOPContainerDiv merges picked clients with existing assignments and attaches return
 * types, and ManageUserRole POST replaces the employee's assignments.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Data.SqlClient;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using GSTWebApp.Entity;
using System.IO;
using PagedList;

namespace GSTWebApp.Controllers
{
    /// <summary>
    /// Both filters apply to every action in the class; the ManageEmployee POST action also carries
    /// ValidateSession itself.
    /// </summary>
    [Authorize]
    [ValidateSession]
    public class UserController : Controller
    {
        /// <summary>
        /// Each action that touches the database assigns a new GSTContext here before its queries,
        /// so no action relies on a context left by another.
        /// </summary>
        private GSTContext dbContext;
        /// <summary>
        /// Read as a string; it is passed as-is to stored procedures and converted to decimal where
        /// it is compared with CompanyID columns.
        /// </summary>
        string CompId = System.Web.Configuration.WebConfigurationManager.AppSettings["CompId"]; 
        //
        // GET: /User/
        public ActionResult ManageUserRole(int? eid,string PartyName,string AssignedStatus)
        {
            // Lists every client/user-role row from the GetUserRoleDetails procedure, narrows it
            // in memory, and gives the view the assignments that already exist for employee eid.
            List<ManageUserRole> ClientUserRoleList = new List<ManageUserRole>();
            try
            {
                dbContext = new GSTContext();
                // The procedure takes no parameters, so all rows come back and both filters below
                // work on the in-memory list.
                ClientUserRoleList = dbContext.Database.SqlQuery<ManageUserRole>("GetUserRoleDetails").ToList();

                // Case-insensitive substring match: a search of "abc" keeps a party named "XABCY".
                // A row whose PartyName is null throws here, and the catch leaves the list
                // unfiltered.
                if (!string.IsNullOrEmpty(PartyName))
                    ClientUserRoleList = ClientUserRoleList.Where(c => c.PartyName.ToLower().Contains(PartyName.ToLower())).ToList();

                // Unlike the party filter, this one needs an exact, case-sensitive match.
                if (!string.IsNullOrEmpty(AssignedStatus))
                    ClientUserRoleList = ClientUserRoleList.Where(c => c.AssignedStatus == AssignedStatus).ToList();

                // The assigned set is only looked up when there are rows to show it against.
                if (ClientUserRoleList.Count > 0)
                {
                    // Distinct runs over the projected PartyId/GSTN pair, so a client assigned
                    // with several return types appears once.
                    List<ManageUserRole> AssignedClients = (from r in dbContext.entUserRole where (r.Delflag == 0 && r.EmpId == eid) select new ManageUserRole { PartyId = r.PartyMasterID, GSTN = r.ProvisinalNumber }).Distinct().ToList();
                    // Json wraps the list in a JsonResult object, which the view reads from
                    // ViewBag.
                    ViewBag.SelectedClient = Json(AssignedClients, JsonRequestBehavior.AllowGet);
                }
                // Builds "First Middle Last" with the middle and last names trimmed together, so
                // First "A", Middle "", Last "B" gives "A B" rather than "A  B".
                ViewBag.EmpName = dbContext.entEmployeeMaster.Where(c => c.EmployeeID == eid).Select(c => c.FirstName + " " + (c.MiddleName + " " + c.LastName).Trim()).FirstOrDefault();
                ViewBag.Heading = "Manage User Role";
            }
            catch (Exception ex)
            {
                // The view still receives whatever list had been built before the failure.
                TempData["Error"] = ex.Message;
            }
            return View(ClientUserRoleList);
        }
        //
       // POST: /User/BindPOPContainerDiv
       //--------BindPOPContainerDiv--------//
       public ActionResult BindPOPContainerDiv(List<MapUserRole> objMapUserRole, int empid)
       {
           // Returns JSON where List1 holds the posted clients merged with the employee's current
           // ones, each with its available return types, and List2 holds the employee's current
           // assignment rows.
           List<UserRole> objAssignedClients = new List<UserRole>();
           List<MapUserRole> objResult = new List<MapUserRole>();
           try
           {
               dbContext = new GSTContext();
               // With a null or empty post, both lists come back empty.
               if (objMapUserRole != null && objMapUserRole.Count > 0)
               {
                   // Joins the employee's active assignments to active party records. The party
                   // name is carried in the AddedBy field of UserRole, and AsEnumerable moves the
                   // UserRole construction out of the SQL query.
                   objAssignedClients = (from r in dbContext.entUserRole
                                         where (r.Delflag == 0 && r.EmpId == empid)
                                         from p in dbContext.entPartyMaster
                                         where (p.Delflag == 0 && p.ID == r.PartyMasterID)
                                         select new { r, p } into d
                                         select new { d.r.Id, empid = d.r.EmpId, d.r.PartyMasterID, d.p.PartyName, d.r.PremiseId, d.r.ProvisinalNumber, d.r.ReturnTypeCode, d.r.Delflag, d.r.AddedBy, d.r.AddedOn }).AsEnumerable()
                                         .Select(c => new UserRole { Id = c.Id, EmpId = c.empid, PartyMasterID = c.PartyMasterID, AddedBy = c.PartyName, PremiseId = c.PremiseId, ProvisinalNumber = c.ProvisinalNumber, ReturnTypeCode = c.ReturnTypeCode, Delflag = c.Delflag, AddedOn = c.AddedOn }).ToList();
                   if (objAssignedClients != null && objAssignedClients.Count > 0)
                   {
                       // Only the identity fields are filled, so these existing assignments can be
                       // compared with the posted items.
                       List<MapUserRole> objSelectedClients = objAssignedClients.Select(c => new MapUserRole
                       {
                           PartyId = c.PartyMasterID,
                           PartyName = c.AddedBy,
                           PremiseId = c.PremiseId,
                           GSTN = c.ProvisinalNumber,
                           AssignedStatus = null,
                           AssignedTo = null,
                           DealerTypeText = null,
                           EmpReturnTypeName = null,
                           ReturnType = null
                       }).ToList();
                       // Union keeps the first of any items that MapUserRoleComparer calls equal.
                       // Posted items come first, so for a client both posted and already
                       // assigned, the posted copy survives. The result is then sorted by party
                       // name.
                       objMapUserRole = objMapUserRole.Union(objSelectedClients, new MapUserRoleComparer()).OrderBy(c => c.PartyName).ToList();
                   }
                   MapUserRole obj = null;
                   foreach (MapUserRole item in objMapUserRole)
                   {
                       // Each output item copies only party id, name, premise and GSTN. Any status
                       // or return-type data posted with the item is not carried over.
                       obj = new MapUserRole();
                       obj.PartyId = item.PartyId;
                       obj.PartyName = item.PartyName;
                       obj.PremiseId = item.PremiseId;
                       obj.GSTN = item.GSTN;
                       // One query per item: active party/premise return-type mappings joined to
                       // active return-type master rows, giving the codes and texts that client
                       // can be assigned.
                       List<ReturnTypeMaster> objlst = (from x in dbContext.entPartyReturnTypeMap
                                                        where (x.DelFlag == 0 && x.PartyId == item.PartyId && x.PremiseId == item.PremiseId)
                                                        join r in dbContext.entReturnTypeMaster.Where(x => x.DelFlag == 0) on
                                                        x.ReturnTypeId equals r.Id
                                                        select new { ReturnTypeCode = r.ReturnTypeCode, ReturnTypeText = r.ReturnTYpeText }).AsEnumerable().Select(c => new ReturnTypeMaster { ReturnTypeCode = c.ReturnTypeCode, ReturnTYpeText = c.ReturnTypeText }).ToList();

                       obj.ReturnType = objlst;
                       objResult.Add(obj);
                   }
               }
           }
           catch (Exception) { }
           // Any exception is discarded, and the caller gets the two lists as they stood when it
           // happened.
           return Json(new { List1 = objResult, List2 = objAssignedClients }, JsonRequestBehavior.AllowGet);
       }
        //
       // POST: /User/ManageUserRole
       //-------- Manage Employee Role --------//
       [HttpPost]
       public ActionResult ManageUserRole(List<MapUserRole> objManageEmpRole,int empId)
       {

           // Replaces every active assignment of empId with the posted set and answers with a
           // {status, msg} JSON object.
           bool IsSuccess = false;
           string Msg = "";
           dbContext = new GSTContext();
           List<UserRole> objAssignCLients = new List<UserRole>();
           try
           {
               if (objManageEmpRole != null && objManageEmpRole.Count > 0)
               {
                   // One timestamp from Utility.DateToNumber is shared by all rows written in this
                   // save.
                   long Numberdate = Utility.DateToNumber(DateTime.Now);

                   // Writes one UserRole row per client and return-type pair. A client with an
                   // empty ReturnType list adds no rows, and a null ReturnType throws, which
                   // reaches the catch.
                   foreach (MapUserRole item in objManageEmpRole)
                   {
                       foreach (ReturnTypeMaster items in item.ReturnType)
                       {
                           UserRole objItem = new UserRole();
                           objItem.EmpId = empId;
                           objItem.PartyMasterID = item.PartyId;
                           objItem.PremiseId = item.PremiseId;
                           objItem.ProvisinalNumber = item.GSTN;
                           objItem.ReturnTypeCode = items.ReturnTypeCode;
                           objItem.AddedBy = User.Identity.Name;
                           objItem.AddedOn = Numberdate;
                           objItem.Delflag = 0;
                           objAssignCLients.Add(objItem);
                           objItem=null;
                       }
                   }
                   // The list is created above and never null, so any non-empty post reaches this
                   // branch. Even when no rows were built, the employee's existing assignments are
                   // removed.
                   if (objAssignCLients != null)
                   {
                       // The query is deferred. RemoveRange enumerates it and marks those rows
                       // deleted, and the deletes and the inserts are sent together by the single
                       // SaveChanges below.
                       var UserRoleList = dbContext.entUserRole.Where(x => x.Delflag == 0 && x.EmpId == empId);
                       // A LINQ query object is never null, so this block always runs.
                       if (UserRoleList!=null)
                       {
                           dbContext.entUserRole.RemoveRange(UserRoleList);
                           UserRoleList = null;
                       }
                       dbContext.entUserRole.AddRange(objAssignCLients);
                       dbContext.SaveChanges();
                       Msg = "Record Saved Successfully";
                       // TempData keeps the message for the next request, so the page shows it
                       // after reloading.
                       TempData["Success"] = Msg;
                       IsSuccess = true;
                   }
               }
               else
               {
                   Msg = "Please provide valid data.";
               }
           }
           catch (Exception ex) { Msg = ex.Message; }
           var json = new { status = IsSuccess, msg = Msg };
           return Json(json);
       }
       //
       // GET: /User/EmployeeMasterList
       //-------- EmployeeMasterList--------//
       public ActionResult EmployeeMasterList(int? page, string SearchText)
       {
           // Lists employees for the configured company and the signed-in admin, with optional
           // search, 20 per page.
           List<EmployeeMasterList> objemployeeList = new List<EmployeeMasterList>();
           try
           {
               dbContext = new GSTContext();

               // Session["USERID"] must be set. If it is not, ToString throws, the catch records
               // the error, and an empty page is shown.
               object[] parameters = { new SqlParameter("@args_CompanyID", CompId),
                                       new SqlParameter("@args_AdminID", Session["USERID"].ToString())};

               objemployeeList = dbContext.Database.SqlQuery<EmployeeMasterList>("getdataEmployeeList @args_CompanyID, @args_AdminID", parameters).ToList();

               if (SearchText != null && SearchText.Trim()!="")
               {
                   ViewBag.SearchText = SearchText;
                   // DisplayName is matched with spaces removed and case ignored, so "b c" becomes
                   // "bc" and matches "Ab Cd" ("abcd"). The other three fields use a plain
                   // case-insensitive substring match, and a null in any of them throws into the
                   // catch.
                   objemployeeList = objemployeeList.Where(c =>
                                                             c.DisplayName.Trim().Replace(" ","").ToLower().Contains(SearchText.Replace(" ", "").ToLower().Trim()) ||
                                                              c.UserName.ToLower().Contains(SearchText.ToLower()) ||
                                                               c.CorEMail.ToLower().Contains(SearchText.ToLower()) ||
                                                               c.CorMobile.ToLower().Contains(SearchText.ToLower()) 
                                                           ).ToList();
               }
               ViewBag.Heading = "Employee List";
           }
           catch (Exception ex)
           {
               TempData["Error"] = ex.Message;
           }
           // Paging is applied after filtering; a missing page number means page 1.
           int PageSize = 20;
           int PageNumber = (page ?? 1);
           return View(objemployeeList.ToPagedList(PageNumber, PageSize));
       }
       //
       // GET: /User/ManageEmployee
       //-------- Manage Employee--------//
       [HttpGet]
       public ActionResult ManageEmployee(int? eid)
       {
           // With no eid the view gets an empty model for a new employee. For an eid with no
           // active employee, FirstOrDefault gives null and the view receives null.
           EmployeeMaster objEMployeeMaster = new EmployeeMaster();
           try
           {
               dbContext = new GSTContext();
               if (eid != null)
               {
                    objEMployeeMaster = dbContext.entEmployeeMaster.Where(c => c.delflag == 0 && c.EmployeeID == eid).FirstOrDefault();
               }
               // No type is preselected; the empty string only matches an employee type whose name
               // is empty.
               ViewBag.EmployeeType= BindDropDownEmployeeType(CompId,"");
           }
           catch (Exception ex) {
               TempData["Error"] = ex.Message;
           }
           
           ViewBag.Heading = "Employee Master";
           return View(objEMployeeMaster);
       }
       //
       // POST: /User/ManageEmployee
       //-------- Manage Employee--------//
       [HttpPost]
       [ValidateAntiForgeryToken]
       [ValidateSession]
       public ActionResult ManageEmployee(EmployeeMaster objEMployeeMaster, int? eid)
       {

           
               #region "New Code"
               // Creates or updates an employee through stored procedures. Success redirects to
               // the list; any other path falls through and shows the form again with the
               // collected errors.
               try
               {
                   dbContext = new GSTContext();
                   if (eid != null)
                   {

                       // When editing, the form does not need the password. The stored one is
                       // copied onto the posted model and its validation error cleared so
                       // ModelState can pass.
                       EmployeeMaster objTemp = dbContext.entEmployeeMaster.Where(c => c.delflag == 0 && c.EmployeeID == eid).FirstOrDefault();
                       if (objTemp != null)
                       {
                           objEMployeeMaster.ClientPassword = objTemp.ClientPassword;
                           ModelState["ClientPassword"].Errors.Clear();
                           objTemp = null;
                       }
                       else { ModelState.AddModelError("", "Error occured !try again"); }
                   }

                   if (ModelState.IsValid)
                   {                       
                       int empid = 0;
                       // The id sent to the procedures comes from the query string, not from the
                       // eid parameter, and is 0 for a new employee. A non-numeric value makes
                       // int.Parse throw into the catch.
                       if (Request.QueryString["eid"] != null && Request.QueryString["eid"].ToString() != "")
                       {
                           empid = int.Parse(Request.QueryString["eid"].ToString());
                       }


                       // The duplicate check uses FirstName as the display name. SqlQuery binds
                       // parameters by name, so the array order need not match the order in the
                       // command text.
                       object[] parameters = { new SqlParameter("@args_UserName", objEMployeeMaster.UserName), 
                                               new SqlParameter("@args_DisplayName", objEMployeeMaster.FirstName), 
                                               new SqlParameter("@args_EmployeeID", empid),
                                               new SqlParameter("@args_CompanyID", CompId)};

                       // If the procedure returns no row, FirstOrDefault gives null and ToString
                       // throws into the catch. The branches below act on "BOTH", "DISPLAYNAME",
                       // "USERNAME" and "TRUE"; any other value gives a generic error.
                       string status = dbContext.Database.SqlQuery<string>("CheckDuplicateDisplayNameAndUserName @args_UserName, @args_DisplayName, @args_CompanyID, @args_EmployeeID", parameters).FirstOrDefault().ToString();

                       if (status == "BOTH")
                           ModelState.AddModelError("", "Both Employee name and User name already exists .");

                       else if (status == "DISPLAYNAME")
                           ModelState.AddModelError("", "Employee name already exists .");

                       else if (status == "USERNAME")
                           ModelState.AddModelError("", "User name already exists .");

                       else if (status == "TRUE")
                       {

                           // UserName, FirstName and CorEMail are trimmed, so they must be
                           // non-null here. A missing mobile or fax is sent as an empty string.
                           object[] parameterlst = { new SqlParameter("@args_UserName", objEMployeeMaster.UserName.Trim()),
                                                   new SqlParameter("@args_FirstName", objEMployeeMaster.FirstName.Trim()),
                                                   new SqlParameter("@args_ClientPassword", objEMployeeMaster.ClientPassword),
                                                   new SqlParameter("@args_EmployeeID", empid),
                                                   new SqlParameter("@args_CompanyID", CompId),
                                                   new SqlParameter("@args_CorEMail", objEMployeeMaster.CorEMail.Trim()),
                                                   new SqlParameter("@args_CorMobile", objEMployeeMaster.CorMobile == null ? "" : objEMployeeMaster.CorMobile),
                                                   new SqlParameter("@args_CorFax", objEMployeeMaster.corfax == null ? "" : objEMployeeMaster.corfax),
                                                   new SqlParameter("@args_TypeOfEmployee", objEMployeeMaster.TypeOfEmployee),
                                                   new SqlParameter("@args_AdminID", Session["USERID"].ToString())};

                           // ExecuteSqlCommand returns the affected row count. Any positive count
                           // counts as saved and redirects, so a refresh does not post the form
                           // again.
                           if (dbContext.Database.ExecuteSqlCommand("InsertEMPLOYEEMASTERGST @args_EmployeeID, @args_UserName, @args_ClientPassword, @args_FirstName, @args_TypeOfEmployee, @args_CorMobile, @args_CorFax, @args_CorEMail, @args_CompanyID, @args_AdminID", parameterlst) > 0)
                           {
                               TempData["Success"] = "Data has been saved sucessfully !!!";
                               return RedirectToAction("EmployeeMasterList", "User");
                           }
                           else { ModelState.AddModelError("", "Error occured !try again"); }
                       }
                       else { ModelState.AddModelError("", "Error occured !try again"); }
                   }

                   

               }
               catch (Exception ex)
               {
                   // The exception message joins the model errors, so it appears in the combined
                   // message below.
                   ModelState.AddModelError("", ex.Message);
               }

               #endregion

               // Reached on every failed path, so the dropdown and heading are rebuilt for the new
               // render.
               ViewBag.EmployeeType = BindDropDownEmployeeType(CompId, "");
               ViewBag.Heading = "Employee Master";
               // All model errors are joined with <br/> into one message. View() passes no model,
               // and the form helpers fill fields back from the posted values in ModelState.
               TempData["Error"] = string.Join("<br/>", ModelState.Values.SelectMany(v => v.Errors).Select(x => x.ErrorMessage));
               return View();
      }

       //
       // POST: /User/BindDropDownEmployeeType
       //--------BindDropDownEmployeeType--------//
     
       public List<SelectListItem> BindDropDownEmployeeType(string CompId, string SelectedEmployeeType)
       {
           // Builds the employee-type dropdown from the first table returned by
           // Utility.GetEmployeeType for the given company.
           List<SelectListItem> items = new List<SelectListItem>();
           try
           {
               // The text comes from the "EmoloyeeType" column as the data source names it.
               // Selection compares names case-insensitively through ToUpper, and a null
               // SelectedEmployeeType throws into the catch, returning an empty list.
               items = Utility.GetEmployeeType(CompId).Tables[0].Rows.Cast<System.Data.DataRow>().Select(row => new SelectListItem
               {
                   Value = row["EmployeeTypeId"].ToString(),
                   Text = row["EmoloyeeType"].ToString(),
                   Selected = SelectedEmployeeType.ToUpper() == row["EmoloyeeType"].ToString().ToUpper()
               }).ToList();
           }
           catch (Exception ex) { TempData["Error"] = ex.Message; }
           return items;
       }

       //
       // GET: /User/AdminMasterList
       //-------- AdminMasterList--------//
       [HttpGet]
       public ActionResult AdminMasterList(int? page, string SearchText)
       {
           // Lists admins for the configured company from Utility.GetAdminMasterList, with
           // optional search, 20 per page.
           List<AdminMaster> objAdminlst = new List<AdminMaster>();
           try
           {
               dbContext = new GSTContext();
               
               DataTable objtable = Utility.GetAdminMasterList(CompId).Tables[0];
               // With no rows, both the search and the heading are skipped and the view gets an
               // empty page.
               if (objtable.Rows.Count > 0)
               {
                   // AdminID goes through ToString and Convert.ToDecimal, so a DBNull value would
                   // throw into the catch.
                   objAdminlst = objtable.Rows.Cast<System.Data.DataRow>().Select(row => new AdminMaster
                   {
                       Name = row["Name"].ToString(),
                       Designation = row["Designation"].ToString(),
                       Username = row["Username"].ToString(),
                       AdminID = Convert.ToDecimal(row["AdminID"].ToString()),
                       email = row["email"].ToString()
                   }).ToList();

                   // Name is matched with spaces removed and case ignored, for example "b c"
                   // matches "Ab Cd". Designation, Username and email use a case-insensitive
                   // substring match.
                   if (SearchText != null && SearchText.Trim()!="")
                   {
                       ViewBag.SearchText = SearchText;
                       objAdminlst = objAdminlst.Where(c =>
                                                               c.Name.Trim().Replace(" ","").ToLower().Contains(SearchText.Trim().Replace(" ", "").ToLower()) ||
                                                               c.Designation.ToLower().Contains(SearchText.ToLower()) ||
                                                               c.Username.ToLower().Contains(SearchText.ToLower()) ||
                                                               c.email.ToLower().Contains(SearchText.ToLower())
                                                          ).ToList();
                   }

                   ViewBag.Heading = "Admin List";
               }
           }
           catch (Exception ex)
           {
               TempData["Error"] = ex.Message;
           }
           // As in the employee list, paging is applied after search, and page defaults to 1.
           int PageSize = 20;
           int PageNumber = (page ?? 1);
           return View(objAdminlst.ToPagedList(PageNumber, PageSize));
       }
       //
       // GET: /User/ManageAdmin
       //-------- Manage Admin--------//
       [HttpGet]
       public ActionResult ManageAdmin(decimal? eid)
       {
           // With no eid an empty model is shown for a new admin. An edit only finds admins that
           // belong to the configured company.
           AdminMaster objAdminMaster = new AdminMaster();
           try
           {
               if (eid != null)
               {
                   decimal tempCompId = Convert.ToDecimal(CompId);
                   dbContext = new GSTContext();

                   objAdminMaster = dbContext.entAdminMaster.Where(c => c.AdminID == eid && c.CompanyID == tempCompId).FirstOrDefault();
               }
               ViewBag.Heading = "Admin Master";
           }
           catch (Exception ex) { TempData["Error"] = ex.Message; }
           
           return View(objAdminMaster);
       }
       //
       // POST: /User/ManageAdmin
       //-------- Manage Admin--------//
       [HttpPost]
       [ValidateAntiForgeryToken]
       public ActionResult ManageAdmin(AdminMaster objAdminMaster, decimal? eid)
       {
             #region "New Code"

           // Creates or updates an admin following the same steps as ManageEmployee: keep the
           // stored password on edit, check for duplicates, then call the insert procedure.
           try
           {
               dbContext = new GSTContext();
               if (eid != null)
               {
                   decimal tempCompId = Convert.ToDecimal(CompId);
                   // The lookup is limited to the configured company, so an eid from another
                   // company adds a model error instead of loading.
                   AdminMaster objTemp = dbContext.entAdminMaster.Where(c => c.AdminID == eid && c.CompanyID == tempCompId).FirstOrDefault();
                   if (objTemp != null)
                   {
                       objAdminMaster.AdminPassword = objTemp.AdminPassword;
                       ModelState["AdminPassword"].Errors.Clear();
                       objTemp = null;
                   }
                   else { ModelState.AddModelError("", "Error Occoured !try again"); }
               }

               if (ModelState.IsValid)
               {
                   int adminid = 0;
                   // The id passed to the procedures is parsed as an int from the query string and
                   // is 0 for a new admin.
                   if (Request.QueryString["eid"] != null && Request.QueryString["eid"].ToString() != "")
                   {
                       adminid = int.Parse(Request.QueryString["eid"].ToString());
                   }

                   object[] parameters = { new SqlParameter("@args_Name", objAdminMaster.Name), 
                                               new SqlParameter("@args_Username", objAdminMaster.Username), 
                                               new SqlParameter("@args_AdminID", adminid),
                                               new SqlParameter("@args_CompanyID", CompId)};

                   // Status strings are read as in ManageEmployee: "DISPLAYNAME" refers to the
                   // admin name and "USERNAME" to the login name.
                   string status = dbContext.Database.SqlQuery<string>("CheckDuplicateAdminName @args_Name, @args_Username, @args_CompanyID, @args_AdminID", parameters).FirstOrDefault().ToString();

                   if (status == "BOTH")
                       ModelState.AddModelError("", "Both Admin name and Login name already exists .");

                   else if (status == "DISPLAYNAME")
                       ModelState.AddModelError("", "Admin name already exists .");

                   else if (status == "USERNAME")
                       ModelState.AddModelError("", "Login name already exists .");

                   else if (status == "TRUE")
                   {

                       // Name, Designation and email are trimmed and so must be non-null; Username
                       // is passed unchanged.
                       object[] parameterlst = { new SqlParameter("@args_Name", objAdminMaster.Name.Trim()),
                                                   new SqlParameter("@args_Designation", objAdminMaster.Designation.Trim()),
                                                   new SqlParameter("@args_Username", objAdminMaster.Username),
                                                   new SqlParameter("@args_AdminPassword", objAdminMaster.AdminPassword),
                                                   new SqlParameter("@args_AdminID", adminid),
                                                   new SqlParameter("@args_CompanyID", CompId),
                                                   new SqlParameter("@args_EmailID", objAdminMaster.email.Trim())
                       };

                       if (dbContext.Database.ExecuteSqlCommand("InsertADMINMASTERGST @args_Name, @args_Designation, @args_Username, @args_AdminPassword, @args_AdminID, @args_CompanyID, @args_EmailID", parameterlst) > 0)
                       {
                           TempData["Success"] = "Data has been saved sucessfully !!!";
                           return RedirectToAction("AdminMasterList", "User");
                       }
                       else { ModelState.AddModelError("", "Error occured !try again"); }
                   }
                   else { ModelState.AddModelError("", "Error occured !try again"); }
               }
           }
           catch (Exception ex)
           {
               TempData["Error"] = ex.Message;
           }
               #endregion

               // Unlike ManageEmployee, the posted model goes back to the view.
               TempData["Error"] = string.Join("<br/>", ModelState.Values.SelectMany(v => v.Errors).Select(x => x.ErrorMessage));
               ViewBag.Heading = "Admin Master";           
           return View(objAdminMaster);
       }
      
       /*Change Password*/
       //
       // GET: /User/ChangePassword
       [HttpGet]
       public ActionResult ChangePassword()
       {
           // Returns only the partial form, for a page that shows it inline.
           return PartialView("_ChangePassword");
       }
       //
       // POST: /User/ChangePassword
       [HttpPost]
       public JsonResult ChangePassword(int eid, string OldPassword,string NewPassword,int temptype)
       {
           //type -=1 admin ,2=party login, 3 =employee
           string uname = "";
           // Returns {status, msg} JSON; msg carries validation text, the result, or an exception
           // message.
           bool IsSuccess = false;
           string Msg = "";
           string ValidationMsg = "";
           try
           {
               // Only empty strings are caught here; a missing field arrives as null and passes
               // these checks.
               if (OldPassword == "") { ValidationMsg += "Please enter Old Password<br/>"; }
               if (NewPassword == "") { ValidationMsg += "Please enter New Password<br/>"; }

               if (ValidationMsg.Length == 0)
               {

                   dbContext = new GSTContext();

                   // Each branch looks up the account and checks the old password with ordinal,
                   // case-sensitive string equality. It also records the username that the change
                   // procedure needs.
                   bool isoldpassverify = false;
                   if (temptype == 1)
                   {
                       // Admin accounts are matched within the configured company. Party logins
                       // below are matched on partyid alone, and employees must be active.
                       decimal tempCompId = Convert.ToDecimal(CompId);

                       AdminMaster objAdmin = dbContext.entAdminMaster.Where(c => c.AdminID == eid && c.CompanyID == tempCompId).FirstOrDefault();
                       if (objAdmin != null && objAdmin.AdminPassword == OldPassword)
                       {
                           uname = objAdmin.Username;
                           isoldpassverify = true;
                       } 
                   }
                   else if (temptype == 2)
                   {
                       var partyLogin = dbContext.entPartyMasterLogin.Where(c => c.partyid == eid).FirstOrDefault();
                       if (partyLogin != null && partyLogin.password == OldPassword)
                       { 
                           uname = partyLogin.username;
                           isoldpassverify = true;
                       }

                   }
                   else if (temptype == 3)
                   {
                       EmployeeMaster objEmpMaster = dbContext.entEmployeeMaster.Where(c => c.delflag == 0 && c.EmployeeID == (decimal)eid).FirstOrDefault();
                       if (objEmpMaster != null && objEmpMaster.ClientPassword==OldPassword)
                       {
                           uname = objEmpMaster.UserName;
                           isoldpassverify = true;
                       }
                   }
                   // An unrecognised temptype leaves this false, so the caller sees "Invalid Old
                   // Password".
                   if (isoldpassverify)
                   {
                       // These parameters are given explicit SQL types, unlike the untyped ones
                       // built elsewhere in this class.
                       SqlParameter pCompanyID = new SqlParameter("@args_CompanyID", System.Data.SqlDbType.Decimal);
                       pCompanyID.Value = Convert.ToDecimal(CompId);

                       SqlParameter pUserName = new SqlParameter("@args_Uname", System.Data.SqlDbType.VarChar);
                       pUserName.Value = uname;

                       SqlParameter ptype = new SqlParameter("@args_Type", System.Data.SqlDbType.Int);
                       ptype.Value = temptype;

                       SqlParameter pPassword = new SqlParameter("@args_Password", System.Data.SqlDbType.VarChar);
                       pPassword.Value = NewPassword;

                       // With no row returned, FirstOrDefault on int gives 0, which becomes "0"
                       // and takes the error branch. Only a result of 1 counts as success.
                       var Result = dbContext.Database.SqlQuery<int>("sp_ChangePasswordGST @args_CompanyID, @args_Uname, @args_Type, @args_Password", pCompanyID, pUserName, ptype, pPassword).FirstOrDefault().ToString();


                       if (Result == "1")
                       {
                           ValidationMsg = "Password changed successfully";                         
                           // Set alongside the JSON result so the page can show the message after
                           // it reloads.
                           TempData["Success"] = ValidationMsg;
                           IsSuccess = true;
                       }
                       else
                       {
                           ValidationMsg = "Error occured !try again";
                       }
                   
                   }
                   else
                   {
                       ValidationMsg = "Invalid Old Password ";
                   }
               }
           }
           catch (Exception ex)
           {
               // The exception message goes back to the page in place of any validation text.
               ValidationMsg = ex.Message;
           }
           var json = new { status = IsSuccess, msg = ValidationMsg };
           return Json(json);
       }
      /*AssignedClientList*/
       //
       // GET: /User/GetAssignedClient
       [HttpGet]
       public ActionResult GetAssignedClient(decimal EmployeeId)
       {
           // Returns a partial listing the distinct names of active parties assigned to the
           // employee. The names are carried in AddedBy, and a party assigned under several
           // premises or return types appears once.
           List<UserRole> objAssignedClients = new List<UserRole>();
           try
           {
               dbContext = new GSTContext();

               objAssignedClients = (  from r in dbContext.entUserRole
                                       from p in dbContext.entPartyMaster
                                       where (p.Delflag == 0 && r.PartyMasterID == p.ID) && (r.Delflag == 0 && r.EmpId == EmployeeId)
                                       select new { r, p } into d
                                       select new { d.p.PartyName }).Distinct().AsEnumerable().Select(c => new UserRole { AddedBy = c.PartyName }).ToList();
           }
           catch (Exception ex) { TempData["Error"] = ex.Message; }
           return PartialView("_GetAssignedClient", objAssignedClients);
       }
       //
       // GET: /User/ManageProfile
       public ActionResult ManageProfile()
       {
           LoggedInUserProfile obj = new LoggedInUserProfile();
           try
           {
               // Loads the profile for the session's user id and type, then keeps it in
               // Session["USERPROFILE"] for later requests.
               obj = Utility.GetUserProfileDetails(Session["USERID"].ToString(), Session["USERTYPE"].ToString());
              
               Session["USERPROFILE"]=obj;
           }
           catch(Exception ex)
           {
               TempData["Error"] = ex.Message;
           }
           ViewBag.Heading = "View Profile";
           // If loading failed, the view gets the empty profile created above.
           return View(obj);
       }


       [HttpPost]
       public ActionResult UploadProfileImage()
       {
           // Saves the first uploaded file as the user's profile image and stores its relative
           // path through UpdateGSTProfileImage; answers with {status, msg} JSON.
           bool IsSuccess = false;
           string Msg = "";
           try
           {
               if (Request.Files[0] != null)
               {
                   var ProfileImage = Request.Files[0];
                   // The stored name is the current tick count plus the original extension in
                   // lower case, for example "UserProfileImage/" + ticks + ".png" for "Photo.PNG".
                   // This same relative path is saved in the database.
                   string path = "UserProfileImage/" + DateTime.Now.Ticks.ToString() + Path.GetExtension(ProfileImage.FileName).ToLower();
                   // MimeMapping works from the extension alone: ".jpg" maps to image/jpeg and
                   // passes, while ".pdf" is rejected before anything is written.
                   if (!MimeMapping.GetMimeMapping(path).StartsWith("image/", StringComparison.OrdinalIgnoreCase))
                   {
                       return Json(new { status = false, msg = "Please select a valid image file" });
                   }
                   // The path is resolved under the application root. SaveAs throws if the
                   // UserProfileImage folder is missing, and the catch returns that message.
                   string pathToSave = Path.Combine(Server.MapPath("~/"), path);
                   ProfileImage.SaveAs(pathToSave);
                   dbContext = new GSTContext();
                   object[] parameters = { new SqlParameter("@args_UserType", Session["USERTYPE"].ToString()),
                                               new SqlParameter("@args_Id", Session["USERID"].ToString()),
                                               new SqlParameter("@args_GSTProfileImage", path)
                       };
                   // Only a result of 1 counts as success. The file is already saved at this
                   // point, so it stays on disk even when the update reports failure.
                   var Result = dbContext.Database.SqlQuery<int>("UpdateGSTProfileImage @args_UserType, @args_Id, @args_GSTProfileImage", parameters).FirstOrDefault().ToString();
                  
                   if (Result == "1")
                   {
                       Msg = "Profile image changed successfully";

                       TempData["Success"] = Msg;
                       IsSuccess = true;
                   }
                   else
                   {
                       Msg = "Error occured !try again";
                   }
               }

           }
           catch(Exception ex)
           {
               Msg = ex.Message;
           }
           var json = new { status = IsSuccess, msg = Msg };
           return Json(json);
       }
   }
}
