/*
 * Connects the client to the remoting data layer and forwards client-registration and party-master
 * calls to it. RegisterChanel opens a TCP or HTTP client channel. ActivateServer then registers
 * GSTDALC.GetRemotClassObject as a well-known client type at a URL built from the server name and
 * port, so the later `new GSTDALC.GetRemotClassObject()` in each method gives a proxy to that
 * server. Every other method creates a proxy, makes one call and, on success, releases the proxy
 * and returns the result; after a failure it returns its initial false or null. The instance field
 * dr carries the user's retry choice between passes of each loop, and SetMasterAndLavel also
 * stores its arguments in two static fields shared by all instances.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Net.Sockets;
using System.Xml;
using System.Runtime.Remoting;
using BrasatiaException;
using GSTEntity;
using GSTUtility;
using System.Net.NetworkInformation;

/*Start : Class is  used to handle the Bll functions related Application */
namespace GSTBLL
{
    /// <summary>
    /// Business-layer wrapper over the remoting data layer for server activation, client
    /// registration and the party master settings. Every server call follows one pattern. A socket
    /// failure asks the user to retry or closes the application. Any other failure is logged and
    /// ends the loop.
    /// </summary>
    public class ApplicationRegistration_BLL : bll_UtilFunction
    {
        #region â  Global Variable Declaration  â

        #region  - GSTUtility Variable -
        /// <summary>
        /// Static, so every instance in the process sees the last level passed to
        /// SetMasterAndLavel. Until that method runs it holds the enum's default value.
        /// </summary>
        public static GSTUtility.PartyMasterLavel GlobalPartyLevel;
        /// <summary>
        /// Written together with GlobalPartyLevel by SetMasterAndLavel and shared process-wide in
        /// the same way.
        /// </summary>
        public static GSTUtility.PartyMasterType GlobalPartyMasterType;
        #endregion  - GSTUtility Variable -

        #region  - BrasatiaException Variable -
        /// <summary>
        /// Created with the instance and replaced at the start of RegisterChanel and several server
        /// calls. Methods that pass it by ref to the data layer may get back a different object,
        /// and the catch blocks log through whichever object it holds at that moment.
        /// </summary>
        public BrasatiaException.BrasatiaException webex = new BrasatiaException.BrasatiaException();
        #endregion  - BrasatiaException Variable -
        
        #region - .Net Controls Variable -
        /// <summary>
        /// Drives every retry loop in this class. It keeps its value between calls on the same
        /// instance; a non-socket failure clears it, so that failure ends the loop.
        /// </summary>
        DialogResult dr;
        #endregion - .Net Controls Variable -

        #region  - SuperType Property Variable -
        /// <summary>
        /// Zero until ActivateServer runs. ActivateServer sets it from Constants.Port, then
        /// overwrites it with the port read from the XML when an entry name is configured.
        /// </summary>
        public int ServerPort = 0;
        /// <summary>
        /// Host part of the remoting URL, stored by ActivateServer before the URL is built.
        /// </summary>
        public string ServerName = "";
        #endregion  - SuperType Property Variable -

        #endregion â  Global Variable Declaration  â

        #region GetServer Functions

        #region Call RegisterChanel Function
        /// <summary>
        /// this fuction is used to Register the Channel before starting the Server
        /// </summary>
        /// <returns>return true if Channel is created on client machine</returns>
        public bool RegisterChanel()
        {
            bool isSuccess = false;
        webex = new BrasatiaException.BrasatiaException();
            try
            {
                // Case-insensitive comparison. Only "tcp" selects the TCP client channel, and
                // every other value registers the HTTP one.
                if (Constants.DatalayerAssembly.ToLower() == "tcp")
                    GSTDALC.GetRemotClassObject.RegisterTCPClient();
                else
                    GSTDALC.GetRemotClassObject.RegisterHTTPClient();
                // Reached only if the registration call returned without throwing. Any exception
                // leaves false and goes to the error log instead of reaching the caller.
                isSuccess = true;
            }
            catch (Exception ex)
            {
                webex.CreateErrorLog(_BLLConstants.cst_ErrRegisterChennell + UtilityBLL.GetFormatedErrorMsg(ex));
            }
            return isSuccess;
        }
        #endregion Call RegisterChanel Function

        #region Call ActivateServer Function
        /// <summary>
        /// this fuction is used to Activate the Server
        /// </summary>
        /// <returns></returns>
        public bool ActivateServer(string serverName, string _userId = "", string _Password = "")
        {
            bool isSuccess = false;
            ServerName = serverName;
            // Default port. It is kept when ServerEntryDLLName is empty; otherwise the value read
            // from the XML below replaces it.
            ServerPort = Constants.Port;
            string TempDLLName = Constants.ServerEntryDLLName;
            do
            {
                try
                {
                    // The document is retrieved again on each pass of the retry loop, not once
                    // before it.
                    XmlDocument XDoc = CommXml.RetriveXML();
                    XmlNodeList XNodeList = null;
                    // An empty entry name skips the XML lookup entirely, so the URL uses
                    // Constants.Port.
                    if (TempDLLName != "")
                    {
                        // Only "http" (any case) reads the URLS/Http node. Every other value falls
                        // to default and reads URLS/Tcp.
                        switch (Constants.DatalayerAssembly.ToLower())
                        {
                            case "http":
                                CommXml.LoadXml(XDoc, TempDLLName);
                                XNodeList = CommXml.Selectnode(XDoc, "URLS/Http");
                                // Only the first matching node is used. A missing node leads to an
                                // exception, and text that is not an integer makes Convert.ToInt32
                                // throw FormatException. Both land in the general catch, are
                                // logged, and the method returns false.
                                ServerPort = Convert.ToInt32(XNodeList[0].InnerText);
                                break;
                            default:
                                CommXml.LoadXml(XDoc, TempDLLName);
                                XNodeList = CommXml.Selectnode(XDoc, "URLS/Tcp");
                                ServerPort = Convert.ToInt32(XNodeList[0].InnerText);
                                break;
                        }
                    }
                    // Example: with server name "srv" and port 8085, the URL is the protocol
                    // prefix, then "srv:8085", then the server-class suffix from _ConstValue.
                    string remoteurl = "";
                    // Here only "tcp" (any case) selects the TCP prefix, and any other value
                    // builds an HTTP URL.
                    if (Constants.DatalayerAssembly.ToLower() == "tcp")
                    {
                        remoteurl = _ConstValue._TCPChennelProtocol + ServerName + ":" + ServerPort.ToString() + _ConstValue._ProtocolForServerClass;
                    }
                    else
                    {
                        remoteurl = _ConstValue._HTTPChennelProtocol + ServerName + ":" + ServerPort.ToString() + _ConstValue._ProtocolForServerClass;
                    }
                    // IsWellKnownClientType returns null only while the type is not yet
                    // registered, and registering the same type twice would make
                    // RegisterWellKnownClientType throw a RemotingException. Because of this
                    // check, ActivateServer can be called again, but the first URL stays in effect
                    // and a new server name or port is not applied.
                    if (RemotingConfiguration.IsWellKnownClientType(typeof(GSTDALC.GetRemotClassObject)) == null)
                    {
                        RemotingConfiguration.RegisterWellKnownClientType(typeof(GSTDALC.GetRemotClassObject), remoteurl);
                    }
                    // Success here means only that the type is registered. No remote call has been
                    // made yet; IsConnectedToServer is the first method here that calls the
                    // server.
                    isSuccess = true;
                    break;
                }
                catch (SocketException se)
                {
                    // Socket failure: a Retry answer leaves dr at Retry, so the while condition
                    // repeats the whole attempt. Any other answer calls ExitApplication; if that
                    // returns, dr holds the non-Retry answer and the loop ends with false.
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrActivatingServer + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    // `continue` jumps to the loop condition. dr is cleared above, so the loop
                    // ends and false is returned.
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return isSuccess;
        }
        #endregion Call ActivateServer Function

        #region Call IsConnectedToServer Function
        /// <summary>
        /// this fuction is used to check truely Connected to server if we register the client.
        /// </summary>
        /// <returns></returns>
        public bool IsConnectedToServer()
        {
            bool isSuccess = false;
            do
            {
                try
                {
        webex = new BrasatiaException.BrasatiaException();
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    // Returns what the data layer's check reports. A failed call also leaves
                    // false, so a caller cannot tell a negative answer from a failure.
                    isSuccess = remoteProxy.ApplicationRegistration_DALC_IsConnectedToServer();
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    // A success breaks out directly and leaves dr as a previous loop left it. That
                    // value matters only to a later socket failure, which overwrites it before the
                    // condition is tested.
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrConnectingToServer + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return isSuccess;
        }
        #endregion Call IsConnectedToServer Function

        #region Call GetServerPath Function
        /// <summary>
        /// get the name of the server/Domain
        /// </summary>
        /// <returns></returns>
        public string GetServerPath()
        {

            // Stays null when the call fails with a logged error, so callers should check for null
            // before using the path.
            string Str_ServPath = null;

            do
            {
                try
                {
        webex = new BrasatiaException.BrasatiaException();
          
                    remoteProxy = new GSTDALC.GetRemotClassObject();       

                    Str_ServPath = remoteProxy.ApplicationRegistration_DALC_GetServerPath();
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrGettingServerPath + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return Str_ServPath;
        }
        #endregion Call GetServerPath Function

        #region Call CheckValidClient Function
        /// <summary>
        /// this function is used to check whter the Client is valid or not.
        /// </summary>
        /// <param name="Clintname"></param>
        /// <returns></returns>
        public bool CheckValidClient(string Clintname)
        {
            bool isSuccess = false;
            do
            {
                try
                {
        webex = new BrasatiaException.BrasatiaException();
        
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // webex is passed by ref, so after this call the field holds whatever error
                    // object the data layer returned, and the catch below logs through it.
                    isSuccess = remoteProxy.ApplicationRegistration_DALC_CheckValidClient(Clintname, ref webex);
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrValidGettingValidClient + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return isSuccess;
        }
        #endregion Call CheckValidClient Function

        #region Call AddClient Function
        /// <summary>
        /// this function is to add the Client
        /// </summary>
        /// <param name="Clintname"></param>
        /// <returns>true if the user created as client</returns>
        public bool AddClient(string Clintname)
        {

            bool isSuccess = false;

            do
            {

                try
                {
        webex = new BrasatiaException.BrasatiaException(); 
           
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // Returns the data layer's result for adding Clintname. False also covers the
                    // case where the call failed and was logged.
                    isSuccess = remoteProxy.ApplicationRegistration_DALC_AddClient(Clintname, ref webex);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrAddiClient + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }

            } while (dr == DialogResult.Retry);

            return isSuccess;

        }
        #endregion Call AddClient Function

        #region  Call RemoveClient Function
        /// <summary>
        ///  this function is used to remove the client
        /// </summary>
        /// <param name="Clintname"></param>
        /// <returns>return true if the client is removed from the server</returns>
        public bool RemoveClient(string Clintname)
        {
            bool isSuccess = false;
            do
            {
                try
                {
        webex = new BrasatiaException.BrasatiaException();
            
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // Same by-ref use of webex as CheckValidClient. False means either the server
                    // reported no removal or the call failed.
                    isSuccess = remoteProxy.ApplicationRegistration_DALC_RemoveClient(Clintname, ref webex);
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrRemovingClinet + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return isSuccess;
        }
        #endregion  Call RemoveClient Function

        #region Call GetClientList Function
        /// <summary>
        /// this function returns the list of connected client with the server
        /// </summary>
        /// <returns></returns>
        public ArrayList GetClientList()
        {
            // Stays null when the call fails with a logged error, so callers should check for null
            // before enumerating.
            ArrayList arlist = null;
            do
            {
                try
                {
                    // Unlike the calls above, webex is not recreated here, so a failure is logged
                    // through the object the last call left in the field.
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    arlist = remoteProxy.ApplicationRegistration_DALC_GetClientName();
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrClinetList + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
            return arlist;
        }
        #endregion Call GetClientList Function
        #endregion GetServer Functions

        #region  - SetProperty Fuctions -

        #region Call SetDBType Function
        /// <summary>
        /// This function is used to set what type of data base any client is using
        /// </summary>
        /// <param name="Dbtype"></param>
        public void SetDBType(GSTUtility.DatabaseType Dbtype)
        {
            // Nothing is returned, so a logged failure is invisible to the caller apart from the
            // error log.
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    remoteProxy.ApplicationRegistration_DALC_SetDBType(Dbtype);
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrSettingDBType + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
        }
        #endregion Call SetDBType Function

        #region Call SetMasterAndLavel Function
        /// <summary>
        /// this function is used to set the type of the item which will binded.
        /// Like if we bind Masters then Master Type is Sales and Master Lavel is Cordinate
        /// </summary>
        /// <param name="MasterType"></param>
        /// <param name="PartyLevel"></param>
        public void SetMasterAndLavel(GSTUtility.PartyMasterType MasterType, GSTUtility.PartyMasterLavel PartyLevel)
        {
            // The static copies are written before the remote call. They hold the new values even
            // when the server call fails or the user is asked to retry.
            ApplicationRegistration_BLL.GlobalPartyLevel = PartyLevel;
            ApplicationRegistration_BLL.GlobalPartyMasterType = MasterType;
            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();
                    remoteProxy.ApplicationRegistration_DALC_SetMasterAndLavel(MasterType, PartyLevel);
                    UtilityBLL.ReleaseComObject(remoteProxy);
                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    webex.CreateErrorLog(_BLLConstants.cst_ErrSettingMasterLavel + UtilityBLL.GetFormatedErrorMsg(ex));
                    dr = DialogResult.None;
                    continue;
                }
            } while (dr == DialogResult.Retry);
        }
        #endregion Call SetMasterAndLavel Function

        #endregion  - SetProperty Fuctions -
    }
}

/*End : Class is  used to handle the Bll functions related Application */
