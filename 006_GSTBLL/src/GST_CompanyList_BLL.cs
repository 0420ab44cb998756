/*
 * Assembles assessee company records as a tree, sends them to a remote data service, and runs
 * lookups and flag updates for assessees. The caller fills the public DataEnt_ objects and nests
 * them from the bottom up. Business natures go into the staged business place; places, existing
 * registrations, goods and services rows and KMP rows go into the staged premise; premises go into
 * the staged company; and the company goes into a new EntityPChild appended to Pchild. Insert
 * serializes all of Pchild in one call. Every remote call uses the same Retry loop on
 * SocketException and sends other exceptions to ErrorHandler. In all methods but GetPremiseData,
 * webexception is reset at the start of each attempt.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Collections.Concurrent;
using System.Data;
using System.Net.Sockets;
using GSTDALC;
using System.Windows.Forms;
using GSTUtility;
using GSTEntity;
using App.SingletonHolders;

namespace GSTBLL
{
    public class GST_CompanyList_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException brasatiaException;
        /// <summary>
        /// Holds the last answer from the connection error dialog; only Retry repeats a call.
        /// </summary>
        DialogResult dialog;
        
        //Company And Premise
       public GST_CompanyList DataEnt_CompanyMaster;
       /// <summary>
       /// Staged premise. It gathers places, registrations, goods and services rows and KMP rows in
       /// its one Child collection until AddDataToCompany_Premise moves it into the company.
       /// </summary>
       public GST_PremiseMaster DataEnt_PremiseMaster;
       /// <summary>
       /// Staged business place. Natures attach to this object, so they must be added before the
       /// place itself is moved into the premise.
       /// </summary>
       public GST_BusinessPlace DataEnt_BusinessPlace;
       public GST_BussinessNature DataEnt_BussinessNature;
       public GST_ExistingRegistration DataEnt_ExistingRegistration;
       public GST_PremiseGoodServiceMaster DataEnt_PremiseGoodServiceMaster;
       public GST_KMP DataEnt_KMP;


       /// <summary>
       /// Companies queued for Insert. The list only grows, and Insert sends the whole list.
       /// </summary>
       List<EntityPChild> Pchild;
       /// <summary>
       /// Holder for the next company; AddDataToMasterList_Company fills its Parent and queues it
       /// in one step.
       /// </summary>
       EntityPChild child;

       public GST_CompanyList_BLL()
       {
           child = new EntityPChild();
           Pchild = new List<EntityPChild>();
           DataEnt_CompanyMaster = new GST_CompanyList();
           DataEnt_PremiseMaster = new GST_PremiseMaster();
           DataEnt_BusinessPlace = new GST_BusinessPlace();
           DataEnt_BussinessNature = new GST_BussinessNature();
           DataEnt_ExistingRegistration = new GST_ExistingRegistration();
           DataEnt_PremiseGoodServiceMaster = new GST_PremiseGoodServiceMaster();
           DataEnt_KMP = new GST_KMP();

        }
       #region BLL Method To Add Entity Data
       /// <summary>
       /// Moves the staged place into the staged premise and starts a new place. Natures added
       /// after this call attach to the new place, so for place P with natures N1 and N2, call the
       /// nature method twice and then this one.
       /// </summary>
       public void AddDataToPremise_BussinessPlace()
       {

           DataEnt_PremiseMaster.Child.Add(DataEnt_BusinessPlace);
           DataEnt_BusinessPlace = new GST_BusinessPlace();
       }

       /// <summary>
       /// Attaches to DataEnt_BusinessPlace as it is now, not to a place that has already been
       /// moved into the premise.
       /// </summary>
       public void AddDataToPremise_BussinessNature()
       {
           DataEnt_BusinessPlace.Child.Add(DataEnt_BussinessNature);
           DataEnt_BussinessNature = new GST_BussinessNature();
       }

       /// <summary>
       /// Goes into the same Child collection of the premise as business places, goods and services
       /// rows and KMP rows, so that collection mixes entity types.
       /// </summary>
       public void AddDataToPremise_ExistingRegistration()
       {
           DataEnt_PremiseMaster.Child.Add(DataEnt_ExistingRegistration);
           DataEnt_ExistingRegistration = new GST_ExistingRegistration();
       }

       public void AddDataToPremise_PremiseGoodServiceMaster()
       {
           DataEnt_PremiseMaster.Child.Add(DataEnt_PremiseGoodServiceMaster);
           DataEnt_PremiseGoodServiceMaster = new GST_PremiseGoodServiceMaster();
       }

       /// <summary>
       /// Like the other premise-level adds, this must come before AddDataToCompany_Premise, or the
       /// row lands in the next premise.
       /// </summary>
       public void AddDataToPremise_KMP()
       {
           DataEnt_PremiseMaster.Child.Add(DataEnt_KMP);
           DataEnt_KMP = new GST_KMP();
       }


       /// <summary>
       /// Moves the staged premise, with all its children, into the company and starts a new
       /// premise. Everything for a premise must be added before this call, or it goes into the
       /// next premise.
       /// </summary>
       public void AddDataToCompany_Premise()
       {
           DataEnt_CompanyMaster.Child.Add(DataEnt_PremiseMaster);
           DataEnt_PremiseMaster = new GST_PremiseMaster();
       }

       /// <summary>
       /// Unlike the challan class, this sets Parent and queues the record in one call, then resets
       /// both the company and the holder. A company with two premises needs
       /// AddDataToCompany_Premise twice before this call.
       /// </summary>
       public void AddDataToMasterList_Company()
       {
           child.Parent = DataEnt_CompanyMaster;
           Pchild.Add(child);
           DataEnt_CompanyMaster = new GST_CompanyList();
           child = new EntityPChild();
       }

       #endregion


       /// <summary>
       /// Returns the remote result, or false when an attempt fails before the result is assigned.
       /// It sends the whole of Pchild, so companies must first be queued with
       /// AddDataToMasterList_Company.
       /// </summary>
       public bool Insert(out BrasatiaException.BrasatiaException webexception)
       {
           bool issave = false;
           do
           {
               // Reset on every attempt, so a retried call does not start from the value the
               // failed attempt left behind.
               webexception = ErrorHandler.SetWebException();
               try
               {
                   byte[] bytes = ObjectSerializer.Serialize(Pchild);
                   remoteProxy = RemoteConnection.Connect();
                   issave = remoteProxy.GST_CompanyMaster_DALC_Insert(bytes, ref webexception);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   // Retry repeats the attempt with no limit. Any other answer reloads the
                   // configuration and ends the call through the break below.
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5865));
               }
               break;
           } while (true);

           return issave;
       }


       /// <summary>
       /// Returns the remote answer about PanNo. False also comes back when an attempt fails and
       /// the user declines Retry, so false alone does not show that the check ran.
       /// </summary>
       public bool IsPanExist(string PanNo,  out  BrasatiaException.BrasatiaException webexception)
       {

           bool flag = false;
           do
           {
               webexception = ErrorHandler.SetWebException();
               try
               {
                   remoteProxy = RemoteConnection.Connect();
                   flag = remoteProxy.GST_CompanyMaster_DALC_IsPanExist(PanNo, ref webexception);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5976));
               }
               break;
           } while (true);

           return flag;
       }

       /// <summary>
       /// Returns null, not an empty table, when no attempt assigns a result, so callers must check
       /// for null before reading rows.
       /// </summary>
       public DataTable GetAssesseeList(out BrasatiaException.BrasatiaException webexception)
       {
           DataTable mdttable = null;
           do
           {
               webexception = ErrorHandler.SetWebException();
               try
               {

                   remoteProxy = RemoteConnection.Connect();
                   mdttable = remoteProxy.GST_CompanyMaster_DALC_GetAssesseeList(ref webexception);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5997));
               }
               break;
           } while (true);

           return mdttable;
       }

       /// <summary>
       /// Overload that passes one AssesseeId to the remote lookup. It follows the same null rule
       /// and shows the same error text as the parameterless overload.
       /// </summary>
       public DataTable GetAssesseeList(double AssesseeId, out BrasatiaException.BrasatiaException webexception)
       {
           DataTable mdttable = null;
           do
           {
               webexception = ErrorHandler.SetWebException();
               try
               {

                   remoteProxy = RemoteConnection.Connect();
                   mdttable = remoteProxy.GST_CompanyMaster_DALC_GetAssesseeList(AssesseeId, ref webexception); 
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5997));
               }
               break;
           } while (true);

           return mdttable;
       }

       /// <summary>
       /// Unlike the other methods here, webexception is set once before the loop rather than per
       /// attempt. An empty DataSet is returned when no attempt assigns one.
       /// </summary>
       public DataSet  GetPremiseData(double AsseesseID,double PremiseID, out BrasatiaException.BrasatiaException webexception)
       {
           DataSet mdtTable = new DataSet();
           webexception = ErrorHandler.SetWebException();
           do
           {
               try
               {
                   remoteProxy = RemoteConnection.Connect();
                   mdtTable = remoteProxy.GST_CompanyMaster_DALC_GetPremiseData(AsseesseID, PremiseID, ref webexception);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6028));
               }
               break;
           } while (true);

           return mdtTable;
       }

       /// <summary>
       /// res is passed by ref to the remote call, so the remote side can write text back into the
       /// caller's variable. The bool comes from the same call and stays false if the call never
       /// completes.
       /// </summary>
       public bool IsAssesseeUsed(long AssesseeId, out BrasatiaException.BrasatiaException webexception, ref string res)
       {
           bool isUnlock = false; ;
           do
           {
               webexception = ErrorHandler.SetWebException();
               try
               {
                   remoteProxy = RemoteConnection.Connect();
                   isUnlock = remoteProxy.GST_CompanyMaster_DALC_IsAssesseeUsed(AssesseeId, ref webexception, ref res);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5403));
               }
               break;
           } while (true);

           return isUnlock;
       }

       /// <summary>
       /// Sends DelFlag for AssesseeId as given. No range check is made here, so any int reaches
       /// the remote call.
       /// </summary>
       public bool UpdateDelFlag(long  AssesseeId, int DelFlag, out BrasatiaException.BrasatiaException webexception)
       {
           bool flag = false;
           do
           {
               webexception = ErrorHandler.SetWebException();
               try
               {
                   remoteProxy = RemoteConnection.Connect();
                   flag = remoteProxy.GST_CompanyMaster_DALC_UpdateDelFlag(AssesseeId, DelFlag, ref webexception);
                   RemoteConnection.DisConnect(remoteProxy);
               }
               catch (SocketException)
               {
                   dialog = ErrorHandler.ShowError(this);
                   if (dialog == DialogResult.Retry)
                   {
                       continue;
                   }
                   else
                   {
                       ErrorHandler.ReloadConfiguration(this);
                   }
               }
               catch (Exception oexp)
               {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5403));
               }
               break;
           } while (true);

           return flag;
       }

    }
}
