/*
 * Collects organisation records on the client and sends them to the server in one remote call.
 * Callers fill Datacompanylist and Datacompanylogin, copy them into the pending EntityChild with
 * AddOrganisation and AddCompanylogin, then move that child into colEntityPChild with
 * AddOrganisationRecord. The insert methods serialize the collected list with Util.ListtoByteArray
 * and repeat the call on socket errors after the retry dialog.
 */
using System;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Security.Cryptography;
using GSTUtility;
using GSTDALC;
using BrasatiaException;
using GSTEntity;

namespace GSTBLL
{
	public class OrganisationMaster_BLL : AssesseeMaster_BLL
	{
		#region Constructor 

		public OrganisationMaster_BLL()
		{
			colEntityPChild = new List<EntityPChild>();
			EntityChild = new EntityPChild();
			Datacompanylogin = new GSTEntity.companylogin();
			Datacompanylist = new GSTEntity.companylist();
		}

		#endregion 

		private DialogResult retryCancel = new DialogResult();
		private BrasatiaException.BrasatiaException webex;

		private List<EntityPChild> colEntityPChild;
		private EntityPChild EntityChild;
		public GSTEntity.companylist Datacompanylist;
		public GSTEntity.companylogin Datacompanylogin;

		/// <summary>
		/// Moves the pending child into the list and starts a new one, so AddOrganisation and
		/// AddCompanylogin must copy in a record's data before this call.
		/// </summary>
		public void AddOrganisationRecord()
		{
			colEntityPChild.Add(EntityChild);
			EntityChild = Util.NewEntityPChild();
		}

		/// <summary>
		/// Copies the company list fields into the pending child, then replaces Datacompanylist so
		/// the next record starts from a new one.
		/// </summary>
		public void AddOrganisation()
		{
			Util.EntityPChildfromcompanylist(EntityChild, Datacompanylist);
			Datacompanylist = Util.NewcompanyList();

		}

		/// <summary>
		/// Datacompanylogin is replaced after the copy, so it must be filled before each call.
		/// </summary>
		public void AddCompanylogin()
		{
			Util.companyloginfromEntityP(Util.companyloginfromEntityP(EntityChild), Datacompanylogin);
			Datacompanylogin = Util.NewcompanyLogin();
		}




		/// <summary>
		/// Sends every collected record. A non-socket exception goes to ApplicationException and
		/// sets Cancel, which ends the loop with false.
		/// </summary>
		public bool InsertOrganisation(ref BrasatiaException.BrasatiaException webexception)
		{
			bool RetVal = false;
			do
			{
				try
				{
					byte[] b = Util.ListtoByteArray(colEntityPChild);
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.OrganisationMaster_DALC_Insert(b, ref webexception);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					retryCancel = Load_RetryDialog();
					// Cancel from the retry dialog becomes Retry, so the insert runs again.
					if (retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					DialogResult dlgre = ApplicationException(this, ex, "OrganisationMaster_BLL InsertOrganisation() ");
					retryCancel = DialogResult.Cancel;
				}

			}
			while (retryCancel == DialogResult.Retry);
			return RetVal;
		}

		/// <summary>
		/// Works like InsertOrganisation, but also sends the inherited AssesseeMasterList as a
		/// second serialized array.
		/// </summary>
		public bool InsertOrganisationMaster(ref BrasatiaException.BrasatiaException webexception)
		{
			bool RetVal = false;
			do
			{
				try
				{
					byte[] b = Util.ListtoByteArray(colEntityPChild);
					byte[] b2 = Util.ListtoByteArray(AssesseeMasterList);
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.OrganisationMaster_DALC_InsertOrganisationMaster(b, b2, ref webexception);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					retryCancel = Load_RetryDialog();
					if (retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					DialogResult dlgre = ApplicationException(this, ex, "OrganisationMaster_BLL InsertOrganisationMaster() ");
					retryCancel = DialogResult.Cancel;
				}

			}
			while (retryCancel == DialogResult.Retry);
			return RetVal;
		}
	}
}
