using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GSTDALC;
using GSTEntity;

namespace GSTBLL
{
    // The RemoteConnection family: RemoteConnection, ErrorHandler (the client's, not the data layer's)
    // and ObjectSerializer; its messages come from ResourceLoader (App.SingletonHolders).

    public static class RemoteConnection
    {
        public static GetRemotClassObject Connect()
        {
            return Remote.Open();
        }

        public static void DisConnect(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }
    }

    public static class ErrorHandler
    {
        public static BrasatiaException.BrasatiaException SetWebException()
        {
            return new BrasatiaException.BrasatiaException();
        }

        /// <summary>The server cannot be reached: Retry tries again.</summary>
        public static DialogResult ShowError(bll_UtilFunction bll)
        {
            return bll.ShowMessageSrvConn();
        }

        /// <summary>The call is given up: the application ends, as bll_UtilFunction.ExitApplication does.</summary>
        public static void ReloadConfiguration(bll_UtilFunction bll)
        {
            bll.ExitApplication();
        }

        public static DialogResult HandleCatchException(bll_UtilFunction bll, Exception ex, string message)
        {
            return UtilityBLL.SetException(bll, ex, message);
        }
    }

    public static class ObjectSerializer
    {
        public static byte[] Serialize(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }
    }
}
