/*
 * Fetches computation, invoice, debit/credit note, dashboard, invalid-data and business-unit data
 * for an assessee and premise from the remote data layer. Each method gives its out or ref error
 * object a fresh instance first. It then loops: create a proxy, make one call, release the proxy
 * and break. A socket failure asks the user to retry or exits the application. Any other failure
 * is reported through UtilityBLL.SetException and breaks out, so the method returns its initial
 * value. The data layer's results are passed back to the caller as they come.
 */
using System;
using System.Data;
using System.Windows.Forms;
using BrasatiaException;
using GSTEntity;

namespace GSTBLL
{
/// <summary>
/// this is class of Computation_BLL
/// </summary>
    public class Computation_BLL : bll_UtilFunction
    {
        #region ⦠Global Variable Declaration ⦠

        #region  - .Net Controls Variable -
        /// <summary>
        /// Shared by all retry loops in this instance. A general failure ends the loop whatever
        /// it holds.
        /// </summary>
        DialogResult dr;

        #endregion  - .Net Controls Variable -

        #region  - BrasatiaException Variable -
        BrasatiaException.BrasatiaException webex;

        #endregion  - BrasatiaException Variable -
        #endregion ⦠Global Variable Declaration ⦠


        /// <summary>
        /// this fuction is used to get the Dataset of Computation.
        /// </summary>
        /// <param name="Fyear"> Fyear is int used to set the value of Fyear </param>
        /// <param name="MonthId"> MonthId is int used to set the value of Month Id </param>
        /// <param name="Assesseeid"> Assesseeid is double used to set the value of Assesseeid</param>
        /// <param name="PremiseId">  PremiseId is double used to set the value of Premise Id</param>
        /// <param name="webexception">webexception is webexception of type BrasatiaException used to get Exception of GetDataComputation_BLL</param>
        /// <returns></returns>
        public DataSet GetDataComputation(int Fyear, int MonthId, double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            // Starts as whatever UtilityBLL.SetDataSetAsNull returns, and is returned unchanged
            // when the call fails.
            DataSet DataSet_Computation = UtilityBLL.SetDataSetAsNull();
            // Assigned before the loop, so the out parameter is set on every path, even when the
            // first attempt fails. The remote call may then replace it through ref.
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // Arguments go in the order year, month, assessee, premise. GetInvalidData
                    // takes assessee, premise, year, month, and swapping the ints or the doubles
                    // would still compile.
                    DataSet_Computation = remoteProxy.Computation_DALC_GetDataComputation(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    // Example: the first attempt throws SocketException and the user clicks Retry.
                    // dr becomes Retry, the condition repeats the loop with a new proxy, and a
                    // successful second call returns its data. Any other answer calls
                    // ExitApplication.
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    // The result of the dialog is not used. The loop then ends.
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_ErrGetComputation);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return DataSet_Computation;
        }

        public DataSet GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_BAL = UtilityBLL.SetDataSetAsNull();
            // Because webexception is ref, the caller's object is discarded and replaced before
            // the call. Callers should read it back afterwards rather than rely on what they
            // passed in.
            webexception = new BrasatiaException.BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // InvoiceId is a long here, while GetDbCrData below takes a double note id.
                    DataSet_BAL = remoteProxy.DALC_GetInvoiceData(InvoiceId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_ErrGetInvoiceData);
                    break;
                }

            } while (dr == DialogResult.Retry);

            return DataSet_BAL;

        }

        public DataSet GetDbCrData(double NoteId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_BAL = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    // On a non-socket failure the SetDataSetAsNull value is returned instead of
                    // this result.
                    DataSet_BAL =  remoteProxy.DALC_GetDbCrData(NoteId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.csb_GetDCN);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return DataSet_BAL;
        }

        /// <summary>
        /// this fuction is used to check the already exist from Premise and Assessee .
        /// </summary>
        /// <param name="AssesseeId">AssesseeId is double used to set the value of Assesseeid</param>
        /// <param name="PremiseId">PremiseId is double used to set the value of Premise Id</param>
        /// <param name="MonthId">MonthId is int used to set the value of Month Id</param>
        /// <param name="Fyear">Fyear is int used to set the value of Fyear</param>
        /// <param name="webexception">webexception is webexception of type BrasatiaException used to get Exception of IfRecordExist</param>
        /// <returns>GST_CheckRecord telling whether the record exists</returns>
        public GSTEntity.GST_CheckRecord IfRecordExist(double AssesseeId, double PremiseId, int MonthId, int Fyear, out BrasatiaException.BrasatiaException webexception, int FormType=0)
        {
            // A new, empty record is the result on failure. The caller gets an object rather than
            // null, but cannot tell from the record alone that the lookup failed.
            GST_CheckRecord def = new GST_CheckRecord();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // FormType defaults to 0 when omitted and is passed through unchanged.
                    def = remoteProxy.Computation_DALC_IfRecordExist(AssesseeId, PremiseId, MonthId, Fyear, ref webexception, FormType);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    // Reports with the same error constant as GetDataComputation.
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_ErrGetComputation);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return def;
        }

        public DataSet GetGSTR1DataForDashboard(int Fyear, int MonthId, double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_Dashboard = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // The GSTR1 and GSTR2 dashboard methods differ only in the remote call and the
                    // error constant.
                    DataSet_Dashboard = remoteProxy.Computation_DALCGetGSTR1DataForDashboard(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    // The dialog result is discarded and the loop is left.
                    UtilityBLL.SetException(this, ex, _BLLConstants.cst_GetGSTR1Data);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return DataSet_Dashboard;
        }

        public DataSet GetGSTR2DataForDashboard(int Fyear, int MonthId, double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_Dashboard = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    DataSet_Dashboard = remoteProxy.Computation_DALCGetGSTR2DataForDashboard(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    UtilityBLL.SetException(this, ex, _BLLConstants.cst_GetGSTR2Data);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return DataSet_Dashboard;
        }

        public DataSet GetInvalidData(double Assesseeid, double PremiseId, int Fyear, int MonthId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_Dashboard = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // Passes the arguments in the order this method takes them: assessee, premise,
                    // year, month.
                    DataSet_Dashboard = remoteProxy.Computation_DALC_GetInvalidData(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    UtilityBLL.SetException(this, ex, _BLLConstants.cst_GetInvalidData);
                    break;
                }
            } while (dr == DialogResult.Retry);

            return DataSet_Dashboard;
        }

        /// <summary>
        /// The ids are long here, unlike the double ids in the methods above, and are passed
        /// through as given.
        /// </summary>
        public DataSet GetBusinessUnits(long Assesseeid, long PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_MonthYear = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    // Holds the business-units DataSet; on a reported failure the SetDataSetAsNull
                    // value stays.
                    DataSet_MonthYear = remoteProxy.Computation_DALC_BusinessUnits(Assesseeid, PremiseId, ref webexception);
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.Err_GetDistinctMonthYear_BLL);
                    break;
                }
            } while (dr == DialogResult.Retry);
            return DataSet_MonthYear;
        }
    }
}
