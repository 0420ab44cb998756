/*
 * Imports client records from an uploaded Excel workbook. The upload handler accepts only .xls or
 * .xlsm, saves the file under clientdocument with a tick-count prefix, and passes its path and
 * extension to import1. import1 reads one sheet through OLE DB, checks each row with validaterow,
 * resolves the state name to a code with getstatecode, and inserts each valid row through
 * usp_PartyMasterInsert. Accepted and rejected rows are bound to two grids, and rejected rows
 * carry an err column. The entity context obj is created in import1 and must exist before
 * getstatecode uses it.
 */
using System;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.IO;
using System.Data.Entity;
using System.Data.OleDb;
using Telerik.Web.UI;
using Newtonsoft.Json;
using System.Data.SqlClient;
using System.Web.Services;

namespace GstRegistration
{
    public partial class WebForm11 : System.Web.UI.Page
    {
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        private gstrcomp2Entities1 obj;



        /// <summary>
        /// The master page has to be chosen in PreInit; the dealer-site flag picks between the two
        /// master files.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {

            if (Utility.IsDealerSite())
                this.MasterPageFile = "~/adminIris.master";
            else
                this.MasterPageFile = "~/admin.master";
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            // If any of the three session keys is missing, the user is redirected, and Redirect
            // ends the request before any button handler runs.
            if (Session["LOGINNAME"] == null || Session["PASSWORD"] == null || Session["USERTYPE"] == null)
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }


        protected void btn_upload_Click(object sender, EventArgs e)
        {
            if (FileUpload1.HasFile)
            {

                string extension = Path.GetExtension(FileUpload1.PostedFile.FileName);
                // Exact, case-sensitive comparison: an extension such as .XLS or .xlsx returns
                // silently with no message shown.
                if (extension != ".xls" && extension != ".xlsm")
                {
                    return;
                }
                // The tick-count prefix keeps uploads with the same name apart; for example, two
                // uploads of clients.xls get different leading numbers.
                string filename = DateTime.Now.Ticks + Path.GetFileName(FileUpload1.PostedFile.FileName);
                if (!(Directory.Exists(Server.MapPath("~/clientdocument"))))
                {
                    Directory.CreateDirectory(Server.MapPath("~/clientdocument"));
                }
                // File.WriteAllText replaces log.txt on every call, so the file only ever holds
                // the most recent step.
                File.WriteAllText(Server.MapPath("~/log.txt"), "started");
                FileUpload1.PostedFile.SaveAs(Server.MapPath("~/clientdocument/" + filename));
                File.WriteAllText(Server.MapPath("~/log.txt"), "Document uploaded");
                import1(Server.MapPath("~/clientdocument/" + filename), extension);
            }
        }

        void import1(string FilePath, string Extension)

        {
            int serverid = 1;
            obj = new gstrcomp2Entities1(connection);
            try
            {
                ArrayList colheader = new ArrayList();

                OleDbConnection conn = null;
                // Each extension gets its own OLE DB provider: Jet with Excel 8.0 for .xls, and
                // ACE with Excel 12.0 Macro for .xlsm.
                switch (Extension)
                {
                    case ".xls":
                        conn = new System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + FilePath + ";Extended Properties='Excel 8.0;HDR={1}'");
                        break;
                    case ".xlsm":
                        conn = new System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + FilePath + ";Extended Properties='Excel 12.0 Macro;HDR={1}'");
                        break;
                    default:
                        break;
                }


                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "start import");
                OleDbCommand cmd = new OleDbCommand();
                OleDbDataAdapter oleda = new OleDbDataAdapter();
                DataTable dt = new DataTable();

                cmd.Connection = conn;
                conn.Open();

                var excelSheets = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                // The schema table lists the workbook's tables; with two or more entries the one
                // at index 1 is read, with one entry index 0.
                string sheetName = excelSheets.Rows[excelSheets.Rows.Count > 1 ? 1 : 0]["TABLE_NAME"].ToString();  // get excel sheet name
                conn.Close();

                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "before connection");
                // Reopened for the data query after the schema read closed the connection.
                conn.Open();
                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "After connection");

                // Rows with an empty PAN cell are dropped by the query itself. Later code indexes
                // columns by header names such as ClientName and PAN, so a sheet without one of
                // them throws and ends in the catch block.
                cmd.CommandText = "SELECT * From [" + sheetName + "] where PAN <>''";
                oleda.SelectCommand = cmd;

                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "before dataset fill");
                oleda.Fill(dt);
                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "after dataset fill" + dt.Rows.Count.ToString());
                conn.Close();

                DataTable successrows = null;
                DataTable unsuccessfulrows = null;

                if (dt.Rows.Count > 0)
                {
                    // Both clones are made before err is added to dt, so unsuccessfulrows needs
                    // its own err column and successrows never has one.
                    successrows = dt.Clone();
                    unsuccessfulrows = dt.Clone();
                    dt.Columns.Add("err");
                    unsuccessfulrows.Columns.Add("err");
                    foreach (DataRow item in dt.Rows)
                    {
                        // validaterow stops at the first failing check and writes the reason into
                        // the row's err cell.
                        bool f = validaterow(item);
                        if (f)
                        {
                            File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + "validate row success" + dt.Rows.Count.ToString());
                            // A state name with no StateMas match gives an empty code, and the row
                            // is rejected without being inserted.
                            string statecode = getstatecode(item["State"].ToString().Trim());
                            if (statecode.Trim() != "")
                            {
                                successrows.ImportRow(item);




                                int isCenterJurisdiction = 1;
                                // Rows are inserted one at a time. If an insert throws, control
                                // jumps to the catch block: earlier rows stay inserted and neither
                                // grid is bound, which is why the failure message says some
                                // records may be missing.
                                obj.usp_PartyMasterInsert(0, item["ClientName"].ToString(), item["PAN"].ToString().Trim(), "",
                                          "", 0, 0, "", statecode,
                                          item["Provisional Number"].ToString().Trim(), item["Legal Name (As per State)"].ToString().Trim(), "", "", "", Convert.ToDecimal(serverid),
                                          0, item["Email"].ToString().Trim(), item["Mobile No"].ToString(),
                                          item["Gstloginname"].ToString().Trim(), item["GStPassword"].ToString().Trim(), isCenterJurisdiction, "", "", "");


                                File.WriteAllText(Server.MapPath("~/log.txt"), Environment.NewLine + " row success insert" + dt.Rows.Count.ToString());

                            }
                            else
                            {
                                item["err"] = "State Nome is not valid";
                                unsuccessfulrows.ImportRow(item);
                            }
                        }
                        else
                        {
                            unsuccessfulrows.ImportRow(item);
                        }


                    }

                }//datarowscount
                // The count message is shown only when at least one row succeeded; if every row
                // failed, only the rejected grid appears.
                if (successrows != null && successrows.Rows.Count > 0)
                {
                    rg_success.DataSource = successrows;
                    rg_success.DataBind();
                    msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
                    msg.InnerText = successrows.Rows.Count + " Records has been successfully Imported..";
                }


                if (unsuccessfulrows != null && unsuccessfulrows.Rows.Count > 0)
                {
                    rg_unsuccess.DataSource = unsuccessfulrows;
                    rg_unsuccess.DataBind();
                }



            }
            catch (Exception ex)
            {
                // The exception text overwrites log.txt, and the user sees only a general failure
                // message.
                File.WriteAllText(Server.MapPath("~/log.txt"), "Exception: " + ex.Message + Environment.NewLine + ex.InnerException);
                msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
                msg.InnerText = "Import failed. Some records may not have been imported.";
            }

        }


        /// <summary>
        /// FirstOrDefault gives null when no state name matches, and the resulting exception is
        /// swallowed. The empty default is returned instead, and import1 treats it as an invalid
        /// state.
        /// </summary>
        private string getstatecode(string statename)
        {
            string statecode = "";
            try
            {
                statecode = obj.StateMas.Where(e => e.State == statename).FirstOrDefault().StateCode.ToString();
            }
            catch (Exception ex)
            {
            }

            return statecode;
        }

        /// <summary>
        /// Checks run in a fixed order and return at the first failure, all on trimmed text. Client
        /// name, legal name and state must be non-blank; mobile must be exactly 10 characters;
        /// email must be longer than 5; PAN at least 10; provisional number exactly 15. For
        /// example, an 11-digit mobile fails here.
        /// </summary>
        public bool validaterow(DataRow dr)
        {

            // An empty cell comes back as DBNull rather than null, so it takes this branch;
            // DBNull's text is empty, which fails the length test.
            if (dr["ClientName"] != null)
            {
                if ((dr["ClientName"].ToString().Trim()).Length <= 0)
                {
                    dr["err"] = "client name is blank";
                    // AcceptChanges commits the err value into the row before import1 copies the
                    // row into the rejected table.
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["Legal Name (As per State)"] != null)
            {
                if ((dr["Legal Name (As per State)"].ToString().Trim()).Length <= 0)
                {
                    dr["err"] = "Legal name is blank";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["Mobile No"] != null)
            {
                if ((dr["Mobile No"].ToString().Trim()).Length != 10)
                {
                    dr["err"] = "Mobile No is not valid";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["Email"] != null)
            {
                if ((dr["Email"].ToString().Trim()).Length <= 5)
                {
                    dr["err"] = "Email is is not valid";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["State"] != null)
            {
                if ((dr["State"].ToString().Trim()).Length <= 0)
                {
                    dr["err"] = "State name is blank";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["PAN"] != null)
            {
                if ((dr["PAN"].ToString().Trim()).Length < 10)
                {
                    dr["err"] = "Pan Not Valid";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            if (dr["Provisional Number"] != null)
            {
                if ((dr["Provisional Number"].ToString().Trim()).Length != 15)
                {
                    dr["err"] = "Provisional Number isn't valid";
                    dr.AcceptChanges();
                    return false;
                }
            }
            else
            {
                return false;
            }
            return true;
        }
    }
}
