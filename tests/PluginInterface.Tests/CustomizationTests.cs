/*
 * Checks that Customization.SetMainWindowsText builds the main window title from the host's user
 * name, its login name and a skin text for the given culture. The test host implements only those
 * three members; every other IPluginWinHost member throws NotImplementedException.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Windows.Forms;
using PMonitor.Core;
using QuaveLio.PluginInterface;
using Xunit;

namespace PluginInterface.Tests
{
    public class CustomizationTests
    {
        /// <summary>
        /// A host that knows its user and one skin text; the rest is not needed for the title.
        /// </summary>
        private class TitleHost : IPluginWinHost
        {
            /// <summary>
            /// Public fields, so the test can change the login name between two calls on the same
            /// host.
            /// </summary>
            public string UserName;
            public string LoginName;

            public string GetCurrentUserName() { return UserName; }
            public string GetCurrentLoginName() { return LoginName; }
            /// <summary>
            /// The host returns "客户端" only for the zh-CN culture with the Windows_Title_Host key,
            /// and null for anything else. The cast through object lets null pass as a string T.
            /// </summary>
            public T LoadSkinResource<T>(CultureInfo culture, string key)
            {
                return (T)(object)(culture.Name == "zh-CN" && key == "Windows_Title_Host" ? "客户端" : null);
            }

            /// <summary>
            /// These members throw, so a call to any of them would fail the test; title building
            /// must use only the three members above.
            /// </summary>
            public void Feedback(string Feedback, QuaveLio.PluginInterface.IPlugin Plugin) { throw new NotImplementedException(); }
            public void SetNotifyIconBallonnTip(int timeout, string tipTitle, string tipText, ToolTipIcon tipIcon) { throw new NotImplementedException(); }
            public IMonitorConsole GetMonitorConsole() { throw new NotImplementedException(); }
            public void NavigateWebURL(string url) { throw new NotImplementedException(); }
            public void NavigateWinReports(string serverURL, string reportPath, string UID, string PWD, NameValueCollection nameValues) { throw new NotImplementedException(); }
            public void Navigate2Function(string p_functionTCode) { throw new NotImplementedException(); }
            public void Navigate2Function(string p_functionTCode, NameValueCollection nameValues) { throw new NotImplementedException(); }
            public string LocalizedResources(CultureInfo culture, string key) { throw new NotImplementedException(); }
            public Dictionary<string, string> CurrentUserInFor() { throw new NotImplementedException(); }
            public bool UserAuthenticate(string userName, string password, out string failReason) { throw new NotImplementedException(); }
            public bool LayoutChanging(ContainerControl ctrl) { throw new NotImplementedException(); }
            public NameValueCollection LoadUserProperties() { throw new NotImplementedException(); }
            public void ShowSystemInfo(string msg) { throw new NotImplementedException(); }
            public void ShowNotifyInfoMsg(string msg) { throw new NotImplementedException(); }
            public void ShowNormalNotifyIcon() { throw new NotImplementedException(); }
            public void ShowBalloonTip(int timeout, string tipTitle, string tipText, ToolTipIcon tipIcon) { throw new NotImplementedException(); }
            public void ShowInStatus(string msg) { throw new NotImplementedException(); }
            public void ShowOutStatus(string msg) { throw new NotImplementedException(); }
            public void NavigateReports(string serviceURL, string reportPath, string UID, string PWD, NameValueCollection nameValues) { throw new NotImplementedException(); }
            public void Navigate2Function(string p_functionTCode, NameValueCollection nameValues, bool ignoreAuthentication) { throw new NotImplementedException(); }
            public object LoadSkinResource(CultureInfo culture, string key, Type resourceType) { throw new NotImplementedException(); }
            public T LoadSkinResource<T>(UserControl functionUserControl, string key) { throw new NotImplementedException(); }
        }

        [Fact]
        public void SetMainWindowsText_JoinsUserLoginAndTitle()
        {
            var host = new TitleHost { UserName = "张三", LoginName = "zhang" };

            // "张三" + "[" + "zhang" + "]-" + "客户端" gives the expected title for zh-CN.
            Assert.Equal("张三[zhang]-客户端", new Customization().SetMainWindowsText(new CultureInfo("zh-CN"), host));
            host.LoginName = null;
            // With en-US the skin text is null and the login name is null, so both come out empty:
            // the brackets hold nothing and nothing follows the dash.
            Assert.Equal("张三[]-", new Customization().SetMainWindowsText(new CultureInfo("en-US"), host));
        }
    }
}
