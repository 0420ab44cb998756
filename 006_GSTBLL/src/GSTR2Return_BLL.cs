/*
 * Reads return data for one Fyear, MonthId, assessee and premise from ObjGSTR2Return_DALC,
 * retrying socket errors according to the user's dialog answer.
 */
using System;
using GSTEntity;
using BrasatiaException;

using System.Data;

namespace GSTBLL
{
    public class GSTR2Return_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult Option;
        public DataSet GetDataGSTR2Return(int Fyear, int MonthId, double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR2Return_DALC.GetDataGSTR2Return(remoteProxy, Fyear, MonthId, Assesseeid, PremiseId, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    // An Abort answer is turned into Retry without a restart; any other answer
                    // calls startChildProcess and the loop repeats only on Retry.
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    // A general exception is reported and the loop is left with break, so error's
                    // answer is never used and the InitiateDatatable DataSet is returned.
                    error(ex, "Error.");
                    break;
                }
            }
            while (Option == System.Windows.Forms.DialogResult.Retry);
            return ds;
        }
    }
}
