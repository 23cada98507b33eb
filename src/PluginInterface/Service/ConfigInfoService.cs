/*
 * Reads a plugin's XML configuration file into a PluginConfigInfoVO, including a table of server
 * addresses grouped by number. GetPluginInfo first rewrites the path when the shared memory data
 * reports module type 2. It then loads the document and copies each optional child of the
 * ConfigInfo root into the VO. Finally it hands the root to GetServerInfoListDictionary to build
 * the server table. Absent elements leave the VO's existing values in place, and any load or parse
 * failure is rethrown to the caller.
 */
using PluginInterface.Enum;
using PluginInterface.VO;
using System;
using System.Collections.Generic;
using System.Xml;
using UtilCommon;
using SYSCommon;

namespace PluginInterface.Service
{
    public class ConfigInfoService
    {


        #region 根据路径，获取插件配置信息


        /// <summary>
        /// 根据路径，获取插件配置信息
        /// </summary>
        /// <param name="path">配置文件路径</param>
        /// <returns></returns>
        public static PluginConfigInfoVO GetPluginInfo(string path)
        {
            try
            {
                if (CommonMemoryData.GetInstance().ModuleType == 2)
                {
                    if (path.Contains("WebPlugin"))
                    {
                        path = path.Replace("WebPlugin", "WebTwoPlugin");
                    }
                    else
                    {
                        path = path.Replace("PluginConfig", "PluginTwoConfig");
                    }
                }


                XmlDocument xmlDoc = new XmlDocument();
                // With no resolver, DTDs and external entities named in the file are not fetched
                // while the file loads.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(path);
                // The document element must be ConfigInfo. Otherwise this is null, and the first
                // lookup below throws, which reaches the caller through the catch.
                XmlElement xnConfigInfo = (XmlElement)xmlDoc.SelectSingleNode("ConfigInfo");
                PluginConfigInfoVO pluginVO = new PluginConfigInfoVO();
                if (xnConfigInfo.SelectSingleNode("Text") != null)
                {
                    pluginVO.Text = xnConfigInfo.SelectSingleNode("Text").InnerText;
                }
                if (xnConfigInfo.SelectSingleNode("DisplayType") != null)
                {
                    // The number is cast straight to EDisplayType, so a value such as 1, which no
                    // member names, still becomes an EDisplayType.
                    pluginVO.DisplayType = (EDisplayType) ConvertType.StrToInt(xnConfigInfo.SelectSingleNode("DisplayType").InnerText, 0);
                }
                if (xnConfigInfo.SelectSingleNode("Enable") != null)
                {
                    pluginVO.IsEnable = ConvertType.StrToBool(xnConfigInfo.SelectSingleNode("Enable").InnerText, false);
                }
                if (xnConfigInfo.SelectSingleNode("Http") != null)
                {
                    pluginVO.Http = xnConfigInfo.SelectSingleNode("Http").InnerText;
                }
                if (xnConfigInfo.SelectSingleNode("CommunicationUrl") != null)
                {
                    // Only the first CommunicationUrl element fills the single URL; the loop below
                    // reads every one of them.
                    pluginVO.StrCommunicationUrl = xnConfigInfo.SelectSingleNode("CommunicationUrl").InnerText;
                }
                XmlNodeList xmlNodeList = xnConfigInfo.SelectNodes("CommunicationUrl");
                if (xmlNodeList != null && xmlNodeList.Count > 0)
                {
                    foreach (XmlNode xmlNode in xmlNodeList)
                    {
                        if (xmlNode.Attributes["name"] != null)
                        {
                            // Elements without a name attribute are skipped here, so a nameless
                            // URL reaches the VO only through the single URL above, and only when
                            // it comes first.
                            pluginVO.StrCommunicationUrls.Add(xmlNode.Attributes["name"].Value, xmlNode.InnerText);
                        }
                    }
                }
                // The XML element names LoginedUrl and PreLoginUrl map onto the VO properties
                // LogonedUrl and PreLogonedUrl.
                if (xnConfigInfo.SelectSingleNode("LoginedUrl") != null)
                {
                    pluginVO.LogonedUrl = xnConfigInfo.SelectSingleNode("LoginedUrl").InnerText;
                }
                if (xnConfigInfo.SelectSingleNode("PreLoginUrl") != null)
                {
                    pluginVO.PreLogonedUrl = xnConfigInfo.SelectSingleNode("PreLoginUrl").InnerText;
                }
                if (xnConfigInfo.SelectSingleNode("IsNeedLogon") != null)
                {
                    pluginVO.IsNeedLogon = ConvertType.StrToBool(xnConfigInfo.SelectSingleNode("IsNeedLogon").InnerText);
                }
                if (xnConfigInfo.SelectSingleNode("IsShowPreLogon") != null)
                {
                    pluginVO.IsShowPreLogon = ConvertType.StrToBool(xnConfigInfo.SelectSingleNode("IsShowPreLogon").InnerText);
                }
                // The server table is always assigned, and it is an empty dictionary when
                // AllServer is missing.
                pluginVO.ServerInfoListDictionary = GetServerInfoListDictionary(xnConfigInfo);
                return pluginVO;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Groups the elements under AllServer by their num attribute and keeps document order
        /// inside each group. For example, servers with num 1, 1 and 2 give {1: [first, second], 2:
        /// [third]}. Each server element needs a num attribute, or reading its value throws.
        /// Missing child elements leave those fields at the VO's defaults.
        /// </summary>
        private static Dictionary<int, List<ServerInfoVO>> GetServerInfoListDictionary(XmlElement xnConfigInfo)
        {
            Dictionary<int, List<ServerInfoVO>> serverInfoDictionary = new Dictionary<int, List<ServerInfoVO>>();
            if (xnConfigInfo.SelectSingleNode("AllServer") != null)
            {
                List<ServerInfoVO> serverInfoList;
                // ChildNodes includes comments and text nodes, whose Attributes is null: only
                // elements are read as servers.
                XmlNodeList netList = xnConfigInfo.SelectSingleNode("AllServer").ChildNodes;
                for (int i = 0; i < netList.Count; i++)
                {
                    XmlNode node = netList[i];
                    if (node.NodeType != XmlNodeType.Element) continue;
                    // This key is the number that RandSelectService.GetServer looks up first when
                    // it is given the same number.
                    int num = ConvertType.StrToInt(node.Attributes["num"].Value, 0);
                    // The first server with a given num creates and registers its list; later
                    // servers append to that same list object.
                    if (serverInfoDictionary.ContainsKey(num))
                    {
                        serverInfoList = serverInfoDictionary[num];
                    }
                    else
                    {
                        serverInfoList = new List<ServerInfoVO>();
                        serverInfoDictionary.Add(num, serverInfoList);
                    }
                    ServerInfoVO serverinfo = new ServerInfoVO();
                    if (node.SelectSingleNode("ServerName") != null)
                    {
                        // Values are trimmed, so whitespace or line breaks around them in the file
                        // do not reach the address or the port parsing.
                        serverinfo.ServerName = node.SelectSingleNode("ServerName").InnerText.Trim();
                    }
                    if (node.SelectSingleNode("IPAddress") != null)
                    {
                        serverinfo.IPAddress = node.SelectSingleNode("IPAddress").InnerText.Trim();
                    }
                    if (node.SelectSingleNode("Port") != null)
                    {
                        serverinfo.Port = ConvertType.StrToInt(node.SelectSingleNode("Port").InnerText.Trim(), 0);
                    }
                    if (node.SelectSingleNode("SafePort") != null)
                    {
                        serverinfo.SafePort = ConvertType.StrToInt(node.SelectSingleNode("SafePort").InnerText.Trim(), 0);
                    }
                    if (node.SelectSingleNode("HttpPort") != null)
                    {
                        serverinfo.HttpPort = ConvertType.StrToInt(node.SelectSingleNode("HttpPort").InnerText.Trim(), 0);
                    }
                    serverInfoList.Add(serverinfo);                    
                }
            }
            return serverInfoDictionary;
        }

        #endregion

    }
}
