/*
 * Opens a channel to the DbCapture service over one of three transports and returns it as the
 * session object. Each public Connect method picks a binding and a scheme, then calls the shared
 * Connect. That method creates a ChannelFactory and a channel, and calls wcfGetVersion at once, so
 * true is returned only after the service has answered. The factory is kept in m_factory until
 * Close shuts it down.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Xml;

namespace DbCapCommon
{
    /// <summary>
    /// Opens a session on the DbCapture service: net.tcp (ConnectWcf), http or https at
    /// host:port/DbCapture. The session object handed to ClientIf is the IWCFClient channel.
    /// </summary>
    public class wcfClientService
    {
        /// <summary>
        /// Null when no connection is open; Close uses this to do nothing.
        /// </summary>
        private ChannelFactory<IWCFClient> m_factory = null;

        public bool ConnectWcf(string servername, ref object session, ref object filetransfer, int port, ref int version, ref string strerrmsg)
        {
            return Connect(TcpBinding(), "net.tcp", servername, ref session, ref filetransfer, port, ref version, ref strerrmsg);
        }

        public bool ConnectWcfHttp(string servername, ref object session, ref object filetransfer, int port, ref int version, ref string strerrmsg)
        {
            return Connect(HttpBinding(BasicHttpSecurityMode.None), "http", servername, ref session, ref filetransfer, port, ref version, ref strerrmsg);
        }

        public bool ConnectWcfHttps(string servername, ref object session, ref object filetransfer, int port, ref int version, ref string strerrmsg)
        {
            return Connect(HttpBinding(BasicHttpSecurityMode.Transport), "https", servername, ref session, ref filetransfer, port, ref version, ref strerrmsg);
        }

        /// <summary>
        /// Profiles and data sets outgrow the default 64 KB message size, so both ends raise it.
        /// </summary>
        public static NetTcpBinding TcpBinding()
        {
            // SecurityMode.None leaves out transport and message security, so the service endpoint
            // must use a matching net.tcp binding.
            NetTcpBinding binding = new NetTcpBinding(SecurityMode.None);
            binding.MaxReceivedMessageSize = int.MaxValue;
            // XmlDictionaryReaderQuotas.Max lifts the limits on string length, array length and
            // nesting depth that a large DataSet or profile would hit.
            binding.ReaderQuotas = XmlDictionaryReaderQuotas.Max;
            return binding;
        }

        private static BasicHttpBinding HttpBinding(BasicHttpSecurityMode mode)
        {
            // Transport mode goes with the "https" scheme and None with "http"; each caller passes
            // the scheme that matches its mode.
            BasicHttpBinding binding = new BasicHttpBinding(mode);
            binding.MaxReceivedMessageSize = int.MaxValue;
            binding.ReaderQuotas = XmlDictionaryReaderQuotas.Max;
            return binding;
        }

        private bool Connect(Binding binding, string scheme, string servername, ref object session, ref object filetransfer, int port, ref int version, ref string strerrmsg)
        {
            try
            {
                m_factory = new ChannelFactory<IWCFClient>(binding, new EndpointAddress(scheme + "://" + servername + ":" + port + "/DbCapture"));
                // CreateChannel does not contact the service, so wcfGetVersion is the first round
                // trip. A wrong host or port shows up there as an exception.
                IWCFClient channel = m_factory.CreateChannel();
                version = channel.wcfGetVersion();
                session = channel;
                // filetransfer is always set to null here.
                filetransfer = null;
                return true;
            }
            catch (Exception ex)
            {
                strerrmsg = ex.Message;
                // After a failure, the factory is closed and m_factory is back to null.
                Close();
                return false;
            }
        }

        public void Close()
        {
            if (m_factory == null)
                return;
            try
            {
                // Closing a ChannelFactory also closes the channels it created, which ends the
                // session object the caller holds.
                m_factory.Close();
            }
            catch
            {
                // Close throws on a faulted factory; Abort tears it down at once.
                m_factory.Abort();
            }
            m_factory = null;
        }
    }
}
