/*
 * Fetches GST report datasets from the server for a financial year, month and state code, through
 * three remote calls that share one retry scheme. GetDataSet_ByUSPName runs a caller-named
 * procedure with assessee and premise ids. GetData_GSTR1 and GetData_GSTR1FileJson call separate
 * DALC methods with "USP_GSTR1_Report" and "USP_GSTR1_FileJson" fixed.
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
	public class Print_GSTReport_BLL : bll_UtilFunction
	{
		public Print_GSTReport_BLL()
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
		/// Runs the named procedure for one assessee and premise; webexception starts fresh and is
		/// filled by the ref call. Cancel in the retry dialog becomes Retry, so the call repeats.
		/// Any other exception goes to ApplicationException and sets None, which ends the loop and
		/// returns the dataset made before it.
		/// </summary>
		public DataSet GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode,long AssesseeId,long PremiseId, out BrasatiaException.BrasatiaException webexception)
		{
			DataSet RetVal = Util.NewDataset();
			webexception = Util.Exception();
			do
			{
				try
				{
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.Print_GSTReport_DALC_GetDataPrint_GSTReport_GetDataSet_ByUSPName(Fyear, Month, ProcName, StateCode, AssesseeId, PremiseId, ref webexception);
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
		/// The ids are typed double here, though long in GetDataSet_ByUSPName, and are passed on as
		/// given to the JSON-generation call. Retry handling matches GetDataSet_ByUSPName.
		/// </summary>
		public DataSet GetData_GSTR1(int Fyear, int Month, string StateCode, double GSTAsseessId, double GSTPremiseId, out BrasatiaException.BrasatiaException webexception)
		{
			DataSet RetVal = Util.NewDataset();
			webexception = Util.Exception();
			do
			{
				try
				{
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.Print_GSTReport_DALC_GSTR1JsonGenerate(Fyear, Month, "USP_GSTR1_Report", StateCode, GSTAsseessId, GSTPremiseId, ref webexception);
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

		/// <summary>
		/// Sends no assessee or premise ids and uses its own DALC method; retry handling matches
		/// GetDataSet_ByUSPName.
		/// </summary>
		public DataSet GetData_GSTR1FileJson(int Fyear, int Month, string StateCode,  out BrasatiaException.BrasatiaException webexception)
		{
			DataSet RetVal = Util.NewDataset();
			webexception = Util.Exception();
			do
			{
				try
				{
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.Print_GSTReport_DALC_GSTR1FileJson(Fyear, Month, "USP_GSTR1_FileJson", StateCode, ref webexception);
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
					DialogResult dlgre = ApplicationException(this, ex, "GetData_GSTR1FileJson() ");
					this.retryCancel = DialogResult.None;
				}

			}
			while (retryCancel == DialogResult.Retry);
			return RetVal;
		}


		#endregion

	}
}
