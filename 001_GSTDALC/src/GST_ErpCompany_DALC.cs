/*
 * Reads sec_Company rows three ways: all rows, rows for one premise, or one company by id. Each
 * method builds a fresh dictionary whose single entry pairs the key sec_Company with a column list
 * and an optional where clause. It then passes that dictionary to FetchData. Completion goes to
 * OnFinished. Exceptions go to OnError and HandleExce, and the method returns an empty DataSet.
 */
using System;
using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;
using GSTEntity;
using BrasatiaException;
using GSTUtility;

namespace GSTDALC
{
    public class GST_ErpCompany_DALC : BaseDALC
    {

        #region "Variable"
        /// <summary>
        /// Used only by the unfiltered list query.
        /// </summary>
        Dictionary<string, string> qryPrmt;
        /// <summary>
        /// Shared by the two filtered queries. Each call reassigns it before adding its entry.
        /// </summary>
        Dictionary<string, string> qryPrmt1;
        #endregion

        #region "Constructor"
        public GST_ErpCompany_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetDataGST_ErpCompanyList(ref BrasatiaException.BrasatiaException webexception)
        {
           
            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
                
                try
                {
                    // The value carries only the column list, with no From or where clause, so
                    // every sec_Company row is requested.
                    qryPrmt.Add("sec_Company", " * ");
                    dtSet = FetchData(qryPrmt, ref webexception);

                    OnFinished(webex, "200004");
                    
                }
                catch (Exception ex)
                {
                    OnError(webex, "200004");
                    HandleExce(webex, LogUtility.getExceptionDescription(ex));

                }
            return dtSet;
        }
          
          public DataSet GetDataGST_ErpCompanyByPremiseId(double prmId ,  ref BrasatiaException.BrasatiaException webexception)
          {
              DataSet dtSet = new DataSet();
              qryPrmt1 = new Dictionary<string, string>();
              try
              {
                  // A prmId of 5 yields the value " * where PremisesID=5", restricting the result
                  // to that premise's companies.
                  qryPrmt1.Add("sec_Company", " * where PremisesID=" + prmId + "");
                  dtSet = FetchData(qryPrmt1, ref webexception);

                  OnFinished(webex, "200004");

              }
              catch (Exception ex)
              {
                  OnError(webex, "200004");
                  HandleExce(webex, LogUtility.getExceptionDescription(ex));

              }
              return dtSet;
          }

          /// <summary>
          /// Although the parameter is named prmId, it is matched against ComID, so callers must
          /// pass a company id here.
          /// </summary>
          public DataSet GetDataGST_ErpCompanyById(double prmId, ref BrasatiaException.BrasatiaException webexception)
          {
              DataSet dtSet = new DataSet();
              qryPrmt1 = new Dictionary<string, string>();
              try
              {
                  // A prmId of 9 produces " * where ComID=9", so the result holds at most the rows
                  // whose ComID equals 9.
                  qryPrmt1.Add("sec_Company", " * where ComID=" + prmId + "");
                  dtSet = FetchData(qryPrmt1, ref webexception);

                  OnFinished(webex, "200004");

              }
              catch (Exception ex)
              {
                  OnError(webex, "200004");
                  HandleExce(webex, LogUtility.getExceptionDescription(ex));

              }
              return dtSet;
          }

        #endregion
    }
}
