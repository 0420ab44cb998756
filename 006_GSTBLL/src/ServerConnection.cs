using System;
using System.IO;
using System.Xml;

namespace GSTBLL
{
    /// <summary>
    /// The client's server settings. The channel matches the server's: TCP when tcpchannel.dll lies beside
    /// the client (as beside the server, 002), else HTTP. The server's port is read from the port file
    /// (Config\ServerPort.xml beside the client: URLS/Tcp and URLS/Http).
    /// </summary>
    public static class Constants
    {
        public static string DatalayerAssembly
        {
            get { return File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tcpchannel.dll")) ? "tcp" : "http"; }
        }

        /// <summary>The server's port when the port file gives none (002's serverport).</summary>
        public const int Port = 8078;

        /// <summary>The port file.</summary>
        public const string ServerEntryDLLName = @"Config\ServerPort.xml";
    }

    /// <summary>The parts of the server's address.</summary>
    public static class _ConstValue
    {
        public const string _TCPChennelProtocol = "tcp://";
        public const string _HTTPChennelProtocol = "http://";
        /// <summary>The name the server publishes its object under (002's ActivateServer).</summary>
        public const string _ProtocolForServerClass = "/WGSTServer";
    }

    /// <summary>Reads the port file.</summary>
    public static class CommXml
    {
        public static XmlDocument RetriveXML()
        {
            return new XmlDocument();
        }

        /// <summary>Loads the file of this name from the client's folder.</summary>
        public static void LoadXml(XmlDocument document, string fileName)
        {
            document.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName.Replace('\\', Path.DirectorySeparatorChar)));
        }

        public static XmlNodeList Selectnode(XmlDocument document, string path)
        {
            return document.SelectNodes(path);
        }
    }
}
