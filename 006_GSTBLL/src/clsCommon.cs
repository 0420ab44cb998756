using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using GSTDALC;
using GSTEntity;

namespace GSTBLL
{
    // The clsCommon family: new clsCommon() stands for the server's object, UtilFun the steps around a
    // call, GSTOperation the record steps.

    /// <summary>A connection to the server: it converts to the server's object.</summary>
    public class clsCommon
    {
        public static implicit operator GetRemotClassObject(clsCommon common)
        {
            return Remote.Open();
        }
    }

    public static class UtilFun
    {
        public static byte[] ObjectToByteArray(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }

        public static void ReleaseObj(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }

        /// <summary>The server cannot be reached: Retry tries again after a wait.</summary>
        public static DialogResult HandlingSocketException(bll_UtilFunction bll)
        {
            return bll.ShowMessageSrvConn();
        }

        /// <summary>A second's wait before the call is tried again.</summary>
        public static void Wait(bll_UtilFunction bll)
        {
            Thread.Sleep(1000);
        }

        public static DialogResult DisplayAndLogException(bll_UtilFunction bll, Exception ex, string method)
        {
            return UtilityBLL.SetException(bll, ex, method);
        }
    }

    public static class GSTOperation
    {
        public static void SetDataInEPCNew_Insert_Update(EntityPChild record, EntityBaseNew entity)
        {
            EntityPChild.AddEntityKey(record, entity);
        }
    }

    public static class StringExtensions
    {
        /// <summary>The text without single quotes (it goes into the data layer's statements).</summary>
        public static string RemoveQuote(this string text)
        {
            return text.Replace("'", "");
        }
    }
}
