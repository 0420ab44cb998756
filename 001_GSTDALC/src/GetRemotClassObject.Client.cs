using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Http;
using System.Runtime.Remoting.Channels.Tcp;

namespace GSTDALC
{
    /// <summary>
    /// The facade's members that the desktop client's business layer (006) calls and that have no
    /// counterpart among the prefixed ones: the client channel it registers before it asks for the
    /// server, and the save of the R2 purchase register's report copy.
    /// </summary>
    public partial class GetRemotClassObject
    {
        /// <summary>Registers the client's TCP channel (any free port), for a server that listens on TCP.</summary>
        public static void RegisterTCPClient()
        {
            ChannelServices.RegisterChannel(new TcpChannel(), false);
        }

        /// <summary>Registers the client's HTTP channel, for a server that listens on HTTP.</summary>
        public static void RegisterHTTPClient()
        {
            ChannelServices.RegisterChannel(new HttpChannel(), false);
        }

        /// <summary>Saves records of the R2 purchase register's report copy (the entity save, as the other registers).</summary>
        public bool GST_2PurchaseRegister_Rep_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            return new GST_2PurchaseRegister_Rep_DALC().Insert_New(PSDatasetEntity.Instance.ByteToEntity(bData), ref webexception);
        }
    }
}
