/*
 * Declares the services a WinForms host offers plugins, on top of IPluginHost. These cover
 * notify-icon balloon tips, status and info messages, the current user's names and properties, and
 * password checks. They also cover navigation to web pages, reports and functions by tCode, plus
 * localized and skin resources. Customization combines the user and login names with a skin string
 * to build the window title.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Globalization;
using System.Collections.Specialized;
using PMonitor.Core;
using QuaveLio.PluginInterface;

namespace PluginInterface
{
    public interface IPluginWinHost : IPluginHost
    {
        void SetNotifyIconBallonnTip(int timeout, string tipTitle, string tipText, ToolTipIcon tipIcon);

        string GetCurrentLoginName();

        string GetCurrentUserName();

        IMonitorConsole GetMonitorConsole();

        void NavigateWebURL(string url);

        void NavigateWinReports(string serverURL, string reportPath, string UID, string PWD, NameValueCollection nameValues);

        void Navigate2Function(string p_functionTCode);

        void Navigate2Function(string p_functionTCode, System.Collections.Specialized.NameValueCollection nameValues);

        string LocalizedResources(CultureInfo culture, string key);

        Dictionary<string, string> CurrentUserInFor();

        /// <summary>
        /// The result reports success; as an out parameter, failReason must be assigned by every
        /// implementation, even when it returns true.
        /// </summary>
        bool UserAuthenticate(string userName, string password, out string failReason);

        bool LayoutChanging(ContainerControl ctrl);

        NameValueCollection LoadUserProperties();

        void ShowSystemInfo(string msg);

        void ShowNotifyInfoMsg(string msg);

        void ShowNormalNotifyIcon();

        void ShowBalloonTip(int timeout, string tipTitle, string tipText, ToolTipIcon tipIcon);

        void ShowInStatus(string msg);

        void ShowOutStatus(string msg);

        void NavigateReports(string serviceURL, string reportPath, string UID, string PWD, NameValueCollection nameValues);

        /// <summary>
        /// Unlike the other overloads, the caller can use the flag to ask that the authentication
        /// check be skipped.
        /// </summary>
        void Navigate2Function(string p_functionTCode, NameValueCollection nameValues, bool ignoreAuthentication);

        [Obsolete("use 'T LoadSkinResource<T>(CultureInfo culture, string key)' to instead.")]
        object LoadSkinResource(CultureInfo culture, string key, Type resourceType);

        T LoadSkinResource<T>(CultureInfo culture, string key);

        /// <summary>
        /// Looks up the skin resource for a function's user control rather than for an explicit
        /// culture.
        /// </summary>
        T LoadSkinResource<T>(UserControl functionUserControl, string key);
    }
}
