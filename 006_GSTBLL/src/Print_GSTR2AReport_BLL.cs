/*
 * Fetches report datasets from the server for a financial year, month and state code.
 * GetData_GSTR1 is GetDataSet_ByUSPName with the procedure name fixed to "USP_GSTR2A_Report". Both
 * repeat the remote call on socket errors after the retry dialog.
 */
using System;
using System.Data;
using System.Windows.Forms;

using GSTDALC;
using GSTEntity;
using GSTUtility;

using BrasatiaException;

namespace GSTBLL
{
	public class Print_GSTR2AReport_BLL : bll_UtilFunction
	{
		public Print_GSTR2AReport_BLL()
		{
			Util.SetReportCaption(this, "");
		} 

		#region variable services

		BrasatiaException.BrasatiaException webex = null;
		System.Windows.Forms.DialogResult retryCancel = new DialogResult();
		String FProcName;

		#endregion

		#region Methods
		/// <summary>
		/// Holds a procedure name; the fetch methods here take theirs as arguments instead.
		/// </summary>
		public string USProcName
		{
			get { return this.FProcName; }
			set { FProcName = value; }
		}

		/// <summary>
		/// Runs the named procedure through the remote proxy; webexception starts fresh and is
		/// filled by the ref call. Cancel in the retry dialog becomes Retry, so the call repeats.
		/// Any other exception goes to ApplicationException and sets None, which ends the loop and
		/// returns the dataset made before it.
		/// </summary>
		public DataSet GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode, out BrasatiaException.BrasatiaException webexception)
		{
			DataSet RetVal = Util.NewDataset();
			webexception = Util.Exception();
			do
			{
				try
				{
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.Print_GSTR2AReport_DALC_GetDataPrint_GSTReport_GetDataSet_ByUSPName(Fyear, Month, ProcName, StateCode, ref webexception);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					DialogResult dlgre = ApplicationException(this, ex, "GetDataSet_ByUSPName() ");
					this.retryCancel = DialogResult.None;
				}

			}
			while (retryCancel == DialogResult.Retry);
			return RetVal;
		}


		/// <summary>
		/// Same remote call and retry scheme as GetDataSet_ByUSPName, with "USP_GSTR2A_Report"
		/// fixed as the procedure.
		/// </summary>
		public DataSet GetData_GSTR1(int Fyear, int Month, string StateCode, out BrasatiaException.BrasatiaException webexception)
		{
			DataSet RetVal = Util.NewDataset();
			webexception = Util.Exception();
			do
			{
				try
				{
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.Print_GSTR2AReport_DALC_GetDataPrint_GSTReport_GetDataSet_ByUSPName(Fyear, Month, "USP_GSTR2A_Report", StateCode, ref webexception);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					DialogResult dlgre = ApplicationException(this, ex, "GetData_GSTR1() ");
					this.retryCancel = DialogResult.None;
				}

			}
			while (retryCancel == DialogResult.Retry);
			return RetVal;
		}


		#endregion

	}
}
