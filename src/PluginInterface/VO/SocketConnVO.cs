using System.Net;
using System.Net.Sockets;

namespace PluginInterface.VO
{
    /// <summary>
    /// What ConnectionService hands to its connect thread.
    /// </summary>
    public class SocketConnVO
    {
        public Socket TestSocket { get; set; }

        public IPEndPoint HostEP { get; set; }
    }
}
