/*
 * One server entry from a config file's AllServer list: its name, address and three ports.
 */
namespace PluginInterface.VO
{
    /// <summary>
    /// 服务器信息
    /// </summary>
    public class ServerInfoVO
    {
        public string ServerName { get; set; }

        public string IPAddress { get; set; }

        public int Port { get; set; }

        public int SafePort { get; set; }

        public int HttpPort { get; set; }
    }
}
