/*
 * xUnit tests that write small ConfigInfo XML files into a private temp folder and check what
 * ConfigInfoService.GetPluginInfo reads from them. They cover parsing, fallbacks, file redirection
 * by ModuleType and duplicate URL names. Because ModuleType lives in a process-wide singleton,
 * Dispose resets it to 0 after every test.
 */
using System;
using System.IO;
using PluginInterface.Enum;
using PluginInterface.Service;
using SYSCommon;
using Xunit;

namespace PluginInterface.Tests
{
    public class ConfigInfoServiceTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so each test gets its own GUID-named folder
        /// and no files are shared.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));

        public ConfigInfoServiceTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            // The singleton outlives the test, so a ModuleType of 2 left behind would send later
            // tests to the second set of files.
            CommonMemoryData.GetInstance().ModuleType = 0;
            Directory.Delete(folder, true);
        }

        private string Write(string name, string body)
        {
            string path = Path.Combine(folder, name);
            // Each body is wrapped in the ConfigInfo root element that the reader expects.
            File.WriteAllText(path, "<ConfigInfo>" + body + "</ConfigInfo>");
            return path;
        }

        [Fact]
        public void GetPluginInfo_ReadsEveryElement()
        {
            // Servers are grouped by their num attribute in document order, so type 1 gets "one"
            // and "three". The XML comment inside AllServer is skipped, " one " comes back
            // trimmed, and the Port "x" of server two reads as 0. Missing ports also stay 0.
            string path = Write("PluginConfig.xml",
                "<Text>Trade</Text><DisplayType>3</DisplayType><Enable>true</Enable><Http>https</Http>" +
                "<CommunicationUrl name=\"a\">http://127.0.0.1/a</CommunicationUrl>" +
                "<CommunicationUrl name=\"b\">http://127.0.0.1/b</CommunicationUrl>" +
                "<LoginedUrl>in</LoginedUrl><PreLoginUrl>pre</PreLoginUrl>" +
                "<IsNeedLogon>True</IsNeedLogon><IsShowPreLogon>false</IsShowPreLogon>" +
                "<AllServer><!-- trade servers -->" +
                "<Server num=\"1\"><ServerName> one </ServerName><IPAddress>127.0.0.1</IPAddress><Port>9001</Port><SafePort>9002</SafePort><HttpPort>9003</HttpPort></Server>" +
                "<Server num=\"2\"><ServerName>two</ServerName><IPAddress>127.0.0.1</IPAddress><Port>x</Port></Server>" +
                "<Server num=\"1\"><ServerName>three</ServerName></Server>" +
                "</AllServer>");

            var info = ConfigInfoService.GetPluginInfo(path);

            Assert.Equal("Trade", info.Text);
            Assert.Equal(EDisplayType.Dialog, info.DisplayType);
            Assert.True(info.IsEnable);
            Assert.Equal("https", info.Http);
            Assert.Equal("http://127.0.0.1/a", info.StrCommunicationUrl);
            Assert.Equal("http://127.0.0.1/b", info.StrCommunicationUrls["b"]);
            Assert.Equal(2, info.StrCommunicationUrls.Count);
            Assert.Equal("in", info.LogonedUrl);
            Assert.Equal("pre", info.PreLogonedUrl);
            // "True" counts as true, so the boolean match ignores case.
            Assert.True(info.IsNeedLogon);
            Assert.False(info.IsShowPreLogon);
            Assert.Equal(new[] { "one", "three" }, info.ServerInfoListDictionary[1].ConvertAll(s => s.ServerName));
            var first = info.ServerInfoListDictionary[1][0];
            Assert.Equal(new[] { 9001, 9002, 9003 }, new[] { first.Port, first.SafePort, first.HttpPort });
            Assert.Equal(0, info.ServerInfoListDictionary[2][0].Port);
        }

        [Fact]
        public void GetPluginInfo_FallsBackOnTextThatDoesNotParse()
        {
            // "yes" and "1" are not read as true, so both fall back to false; "panel" is not a
            // DisplayType, so the default HQPanel is used.
            string path = Write("PluginConfig.xml", "<DisplayType>panel</DisplayType><Enable>yes</Enable><IsNeedLogon>1</IsNeedLogon>");

            var info = ConfigInfoService.GetPluginInfo(path);

            Assert.Equal(EDisplayType.HQPanel, info.DisplayType);
            Assert.False(info.IsEnable);
            Assert.False(info.IsNeedLogon);
            // With no AllServer or CommunicationUrl elements, both collections come back empty,
            // not null.
            Assert.Empty(info.ServerInfoListDictionary);
            Assert.Empty(info.StrCommunicationUrls);
        }

        [Fact]
        public void GetPluginInfo_ModuleTypeTwoReadsTheSecondFiles()
        {
            Write("PluginConfig.xml", "<Text>one</Text>");
            Write("PluginTwoConfig.xml", "<Text>two</Text>");
            Directory.CreateDirectory(Path.Combine(folder, "WebPlugin"));
            Directory.CreateDirectory(Path.Combine(folder, "WebTwoPlugin"));
            Write(Path.Combine("WebPlugin", "PluginConfig.xml"), "<Text>web</Text>");
            Write(Path.Combine("WebTwoPlugin", "PluginConfig.xml"), "<Text>webtwo</Text>");

            // With ModuleType 2, PluginConfig.xml is redirected to PluginTwoConfig.xml in the same
            // folder, and a WebPlugin folder is redirected to WebTwoPlugin.
            CommonMemoryData.GetInstance().ModuleType = 2;

            Assert.Equal("two", ConfigInfoService.GetPluginInfo(Path.Combine(folder, "PluginConfig.xml")).Text);
            Assert.Equal("webtwo", ConfigInfoService.GetPluginInfo(Path.Combine(folder, "WebPlugin", "PluginConfig.xml")).Text);
        }

        [Fact]
        public void GetPluginInfo_RepeatedUrlNameAbortsTheLoad()
        {
            string path = Write("PluginConfig.xml", "<CommunicationUrl name=\"a\">1</CommunicationUrl><CommunicationUrl name=\"a\">2</CommunicationUrl>");

            // Two CommunicationUrl elements with the same name make the whole load throw, with no
            // partial result returned.
            Assert.Throws<ArgumentException>(() => ConfigInfoService.GetPluginInfo(path));
        }
    }
}
