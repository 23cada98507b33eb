/*
 * Holds what the config reader takes from one plug-in config file. It covers display settings, the
 * communication and logon URLs, and the servers grouped by business type.
 */
using PluginInterface.Enum;
using System.Collections.Generic;

namespace PluginInterface.VO
{
    /// <summary>
    /// 插件配置信息，由ConfigInfoService.GetPluginInfo从配置文件读出
    /// </summary>
    public class PluginConfigInfoVO
    {
        public string Text { get; set; }

        /// <summary>
        /// The tests show that text "3" maps to Dialog, and that text which does not parse falls
        /// back to HQPanel.
        /// </summary>
        public EDisplayType DisplayType { get; set; }

        public bool IsEnable { get; set; }

        public string Http { get; set; }

        /// <summary>
        /// The tests show this holds the first CommunicationUrl's value, while StrCommunicationUrls
        /// holds all of them.
        /// </summary>
        public string StrCommunicationUrl { get; set; }

        /// <summary>
        /// CommunicationUrl elements keyed by their name attribute.
        /// </summary>
        public Dictionary<string, string> StrCommunicationUrls { get; set; } = new Dictionary<string, string>();

        public string LogonedUrl { get; set; }

        public string PreLogonedUrl { get; set; }

        public bool IsNeedLogon { get; set; }

        public bool IsShowPreLogon { get; set; }

        /// <summary>
        /// 业务类型 -> 服务器列表
        /// </summary>
        public Dictionary<int, List<ServerInfoVO>> ServerInfoListDictionary { get; set; }
    }
}
