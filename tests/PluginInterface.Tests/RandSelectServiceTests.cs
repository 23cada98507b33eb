/*
 * Tests for RandSelectService.GetServer and ConnectionService.TestServer, using real loopback
 * sockets. One listener serves as the answering server for the whole test instance. A port that
 * was just freed stands in for a server that refuses connections.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using PluginInterface.Service;
using PluginInterface.VO;
using Xunit;

namespace PluginInterface.Tests
{
    public class RandSelectServiceTests : IDisposable
    {
        /// <summary>
        /// Port 0 lets the operating system choose a free port; Answering reads it back from
        /// LocalEndpoint.
        /// </summary>
        private readonly TcpListener listener = new TcpListener(IPAddress.Loopback, 0);

        public RandSelectServiceTests()
        {
            listener.Start();
            // A first connect on a cold runtime can outlast the 300 ms limit, so one is made here.
            ConnectionService.TestServer(Answering("warm-up"));
        }

        public void Dispose()
        {
            listener.Stop();
        }

        private ServerInfoVO Answering(string name)
        {
            return new ServerInfoVO { ServerName = name, IPAddress = "127.0.0.1", Port = ((IPEndPoint)listener.LocalEndpoint).Port };
        }

        private static ServerInfoVO Refusing(string name)
        {
            // The listener is started only to reserve a free port and is stopped at once, so a
            // connect to that port is refused.
            var closed = new TcpListener(IPAddress.Loopback, 0);
            closed.Start();
            int port = ((IPEndPoint)closed.LocalEndpoint).Port;
            closed.Stop();
            return new ServerInfoVO { ServerName = name, IPAddress = "127.0.0.1", Port = port };
        }

        [Fact]
        public void GetServer_PicksTheRequestedTypeFirst()
        {
            var servers = new Dictionary<int, List<ServerInfoVO>>
            {
                { 1, new List<ServerInfoVO> { Answering("other") } },
                { 2, new List<ServerInfoVO> { Answering("wanted") } },
            };

            // Both types have a server that answers, so getting "wanted" shows that the requested
            // type is tried first.
            Assert.Equal("wanted", RandSelectService.GetServer(servers, 2).ServerName);
        }

        [Fact]
        public void GetServer_PassesOverARefusingServer()
        {
            var servers = new Dictionary<int, List<ServerInfoVO>>
            {
                { 1, new List<ServerInfoVO> { Refusing("refuses") } },
                { 2, new List<ServerInfoVO> { Answering("answers") } },
            };

            // Type 1 holds only a refusing server, so the answer must come from type 2.
            Assert.Equal("answers", RandSelectService.GetServer(servers, 1).ServerName);
        }

        [Fact]
        public void TestServer_IsFalseForARefusedConnect()
        {
            Assert.False(ConnectionService.TestServer(Refusing("refuses")));
            Assert.True(ConnectionService.TestServer(Answering("answers")));
        }

        [Fact]
        public void GetServer_RejectsAMissingDictionary()
        {
            // A null dictionary throws ArgumentException, while an empty one returns null.
            Assert.Throws<ArgumentException>(() => RandSelectService.GetServer(null, 1));
            Assert.Null(RandSelectService.GetServer(new Dictionary<int, List<ServerInfoVO>>(), 1));
        }
    }
}
