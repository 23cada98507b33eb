/*
 * Checks whether a server accepts a TCP connection within a short deadline. TestServer resolves
 * the address and starts TestConnect on a separate thread, which makes the blocking connect. It
 * waits at most 300 milliseconds for that thread. The result depends on whether the socket ended
 * up connected, and the socket is closed before TestServer returns.
 */
using PluginInterface.VO;
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;


namespace PluginInterface.Service
{
    public class ConnectionService
    {
        #region 测试服务器连接是否正常

        public static bool TestServer(ServerInfoVO serverInfoVO)
        {
            if (serverInfoVO == null) throw new ArgumentException("测试服务器连接是否正常出错，错误原因：serverInfoVO为null！！！");
            if (string.IsNullOrEmpty(serverInfoVO.IPAddress)) throw new ArgumentException("测试服务器连接是否正常出错，错误原因：serverInfoVO.IPAddress为空！！！");

            // A host name is resolved by DNS and its first address is used. Only Port is tested,
            // not SafePort or HttpPort.
            IPEndPoint HostEP = new IPEndPoint(Dns.GetHostAddresses(serverInfoVO.IPAddress)[0], serverInfoVO.Port);
            Socket TestSocket = new Socket(HostEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp); 

            SocketConnVO socketConnVO = new SocketConnVO();
            socketConnVO.TestSocket = TestSocket;
            socketConnVO.HostEP = HostEP;

            Thread thread = new Thread(new ParameterizedThreadStart(TestConnect));
            thread.Start(socketConnVO);

            // The thread ending in time is not enough: a refused connect ends it too.
            bool isConn = thread.Join(new TimeSpan(0, 0, 0, 0, 300)) && TestSocket.Connected;
            // Aborting the connect thread stops it from blocking past the timeout.
            if (thread.IsAlive) thread.Abort();
            // The socket is only a probe, so it is closed whether or not it connected.
            TestSocket.Close();

            return isConn;
        }

        /// <summary>
        /// Swallows every connect failure, such as a refused connection, so the thread simply ends
        /// and TestServer sees Connected as false.
        /// </summary>
        private static void TestConnect(object obj)
        {
            SocketConnVO socketConnVO = obj as SocketConnVO;
            try
            {
                socketConnVO.TestSocket.Connect(socketConnVO.HostEP);  
            }
            catch (Exception)
            { }
        }

        #endregion

    }
}
