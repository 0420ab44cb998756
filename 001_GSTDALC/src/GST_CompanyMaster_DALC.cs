/*
 * Data access for company records in m_GST_CompanyMaster and the tables that refer to an assessee.
 * It checks whether a PanNo value is already stored, lists or fetches companies, loads a company
 * with one premise, updates delflag on an assessee and its premises, and reports whether an
 * assessee is still referenced. Reads build a keyed query dictionary, run it through
 * PerformDataOperation and read the result tables back by the same keys. Updates go as a list to
 * ExecuteBasicQuery. Each method catches exceptions, sets the DALC_EXCEP status, stores the
 * message and returns the result it held at that point.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
   [Serializable()]
    public class GST_CompanyMaster_DALC : BaseDALC
    {
        /// <summary>
        /// Query dictionary shared by the read methods. IsAssesseeUsed uses its own local
        /// dictionary instead.
        /// </summary>
        Dictionary<string, string> LstQuery;
        public GST_CompanyMaster_DALC()
        {

        }
        /// <summary>
        /// Counts the company rows with delflag 'N' whose panno equals PanNo. PanNo is passed
        /// through objdbutility.GetOptString before it is placed in the SQL.
        /// </summary>
        public bool IsPanExist(string PanNo, ref BrasatiaException.BrasatiaException webexception)
        {
            bool IspanExist = false;
            DataSet ds =utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["CompanymasterData"] = " select count(Id) as Cnt from m_GST_CompanyMaster where delflag= 'N' and panno=" + objdbutility.GetOptString(PanNo) + " ";
                ds = PerformDataOperation(LstQuery, ref webexception);
                if (ds != null)
                {
                    
                    // A count query returns one row, so Rows[0]["Cnt"] holds the number, and any
                    // count above zero (for example 1) means the PAN exists. A null DataSet or
                    // missing table leaves the result false. A table with no rows would throw at
                    // Rows[0] and go to the catch, which also returns false.
                    if ((ds.Tables["CompanymasterData"] != null && Convert.ToInt32(ds.Tables["CompanymasterData"].Rows[0]["Cnt"]) > 0))
                    {
                        IspanExist = true;
                    }
                }
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
            }
            return IspanExist;
        }
        /// <summary>
        /// Returns all company rows with delflag 'N' as a standalone table. The result is null when
        /// the DataSet or the GetAssesseeList table is missing, or when an exception is caught.
        /// </summary>
        public DataTable GetAssesseeList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataTable dt =null;
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GetAssesseeList"] = "select * from m_GST_CompanyMaster where delflag= 'N' ";

                ds = PerformDataOperation(LstQuery, ref webexception);
                if (ds != null)
                {
                    if (ds.Tables["GetAssesseeList"] != null)
                    {
                        // Copy creates a new table with the same schema and rows that is not
                        // attached to ds, so the caller can add it to another DataSet.
                        dt = ds.Tables["GetAssesseeList"].Copy();
                    }
                }
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return dt;
        }

        /// <summary>
        /// Works like the parameterless overload but is limited to the company whose Id equals
        /// AssesseeId; AssesseeId 42 appends "Id=42". The result is a copy and is null in the same
        /// cases.
        /// </summary>
        public DataTable GetAssesseeList(double AssesseeId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataTable dt = null;
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                 LstQuery["GetAssesseeList"] = "select * from m_GST_CompanyMaster where delflag= 'N' and Id=" + AssesseeId + "";                
                ds = PerformDataOperation(LstQuery, ref webexception);
                if (ds != null)
                {
                    if (ds.Tables["GetAssesseeList"] != null)
                    {
                        dt = ds.Tables["GetAssesseeList"].Copy();
                    }
                }

                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return dt;
        }
        /// <summary>
        /// Returns one DataSet with two tables, both limited to delflag 'N': the company row under
        /// GetAssesseeData and the premise row under GetPremiseData. Both IDs pass through
        /// objdbutility.GetOptDouble, which takes them by ref.
        /// </summary>
        public DataSet GetPremiseData(double AsseesseID, double PremiseID, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GetAssesseeData"] = "select * from m_GST_CompanyMaster where delflag= 'N' and Id= " + objdbutility.GetOptDouble(ref AsseesseID) + " ";

                LstQuery["GetPremiseData"] = "select * from m_GST_premises where delflag= 'N' and PremiseId= " + objdbutility.GetOptDouble(ref PremiseID) + " ";
                ds = PerformDataOperation(LstQuery, ref webexception);
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return ds;
        }
        /// <summary>
        /// Sets delflag to DelFlag on the m_gst_assessee row for AssesseeId and on every
        /// m_gst_premises row with that AssesseeId. Both statements are sent together in one list.
        /// DelFlag is written as a bare number, so DelFlag 1 produces "delflag = 1".
        /// </summary>
        public bool UpdateDelFlag(long AssesseeId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            bool IsSuccess = false;
            List<string> quryList = utilityobject.GetLstQuery();
            try
            {
                int RowCount = 1;

                // RowCount is fixed at 1 and is passed to GetOptPara together with the set clause
                // for each of the two updates.
                quryList.Add(" update m_gst_assessee " + GetOptPara(" set ", RowCount, "set m_gst_assessee.delflag = " + DelFlag + " ") + " where assessee_id = " + AssesseeId + "");

                quryList.Add(" update m_gst_premises " + GetOptPara(" set ", RowCount, "set m_gst_premises.delflag = " + DelFlag + " ") + " where AssesseeId = " + AssesseeId + "");
                

                IsSuccess = ExecuteBasicQuery(quryList, ref webexception);
                // The success status is set whenever no exception occurs, even if
                // ExecuteBasicQuery returned false. Callers should rely on the returned bool
                // rather than the status.
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
            }
            return IsSuccess;
        }

        /// <summary>
        /// Reports whether an assessee is still referenced by premises, UID mappings or users,
        /// returning true if any of the three queries finds rows. res receives one combined message
        /// that names what was found.
        /// </summary>
        public bool IsAssesseeUsed(long AssesseeId, ref BrasatiaException.BrasatiaException webexception, ref string res)
        {
            bool isUsed = false;
            DataSet ds =utilityobject.GetDataSet();
            // A local dictionary is used here instead of the LstQuery field. If the database type
            // matches neither branch below, it reaches PerformDataOperation with no keys set.
            Dictionary<string, string> lstQuery = objDALCQuery.GetObject();

            try
            {
                // On MSSQL and Sybase the assessee_id is compared with the quoted text "A" followed by the number.
                // On MySQL the bare number is used. Other database types add no queries.
                if (AppDatabasetype==DatabaseType.MSSQL || AppDatabasetype==  DatabaseType.SYBASE)
                {
                    lstQuery["m_gst_premises"] = "select transactionid from t_gst_assessee_master,m_gst_premises where t_gst_assessee_master.delflag = 'N' and t_gst_assessee_master.assessee_id= 'A" + AssesseeId + "' and t_gst_assessee_master.assessee_id = m_gst_premises.AssesseeId ";
                    lstQuery["m_gst_company_uidmapping"] = " select transactionid from t_gst_assessee_master,m_gst_company_uidmapping where t_gst_assessee_master.delflag = 'N' and t_gst_assessee_master.assessee_id ='A" + AssesseeId + "'  and m_gst_company_uidmapping.AssesseeId = t_gst_assessee_master.assessee_id ";
                    lstQuery["t_gst_user"] = "select * from t_gst_user,t_gst_assessee_master,m_gst_company_uidmapping where t_gst_user.delflag='N' and t_gst_assessee_master.assessee_id= 'A" + AssesseeId + "' and m_gst_company_uidmapping.AssesseeId = t_gst_assessee_master.assessee_id and t_gst_user.UId = m_gst_company_uidmapping.Uidmappingid";
                }
                else if (AppDatabasetype== DatabaseType.MYSQL)
                {
                    lstQuery["m_gst_premises"] = "select transactionid from t_gst_assessee_master,m_gst_premises where t_gst_assessee_master.delflag = 'N' and t_gst_assessee_master.assessee_id= " + AssesseeId + " and t_gst_assessee_master.assessee_id = m_gst_premises.AssesseeId ";
                    lstQuery["m_gst_company_uidmapping"] = " select transactionid from t_gst_assessee_master,m_gst_company_uidmapping where t_gst_assessee_master.delflag = 'N' and t_gst_assessee_master.assessee_id =" + AssesseeId + "  and m_gst_company_uidmapping.AssesseeId = t_gst_assessee_master.assessee_id ";
                    lstQuery["t_gst_user"] = "select * from t_gst_user,t_gst_assessee_master,m_gst_company_uidmapping where t_gst_user.delflag='N' and t_gst_assessee_master.assessee_id= " + AssesseeId + " and m_gst_company_uidmapping.AssesseeId = t_gst_assessee_master.assessee_id and t_gst_user.UId = m_gst_company_uidmapping.Uidmappingid";
                }
                ds = base.PerformDataOperation(lstQuery, ref webexception);
                if (ds != null)
                {
                    // res is cleared only when a DataSet comes back. If ds is null, the caller's
                    // value of res is left unchanged and the method returns false.
                    res = "";

                    // Each of the three checks first requires rows in the first table of the
                    // result. If that table is empty, none of the checks runs, and isUsed stays
                    // false whatever the other tables hold.
                    if ((ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0))
                    {
                        if ((ds.Tables["m_gst_premises"] != null && ds.Tables["m_gst_premises"].Rows.Count > 0))
                        {
                            isUsed = true;
                            res = GSTConstants.VaildateAssesseeData;
                        }
                    }
                    if ((ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0))
                    {
                        if ((ds.Tables["m_gst_company_uidmapping"] != null && ds.Tables["m_gst_company_uidmapping"].Rows.Count > 0))
                        {
                            isUsed = true;
                            // The first reference found supplies the full message, and later ones
                            // append a shorter form. For example, if premises and users are both
                            // found, res is VaildateAssesseeData followed by Vaildateuser.
                            if (res == "")
                            {
                                res = GSTConstants.VaildateAssesseeDataMapping;
                            }
                            else
                                res = res + GSTConstants.Vaildateuidmapping;
                        }
                    }
                    if ((ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0))
                    {
                        if ((ds.Tables["t_gst_user"] != null && ds.Tables["t_gst_user"].Rows.Count > 0))
                        {
                            isUsed = true;
                            if (res == "")
                            {
                                res = GSTConstants.VaildateUserData;
                            }
                            else
                                res = res + GSTConstants.Vaildateuser;
                        }
                    }
                    if (res != "")
                    {
                        // The collected text is wrapped between the VaildateAssessee and endmsg
                        // constants by ReplaceMessageString; an empty res stays empty.
                        res = Utilityobj.ReplaceMessageString(GSTConstants.VaildateAssessee, res, GSTConstants.endmsg);
                    }
                }
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
            }
            return isUsed;
        }
    }
}
