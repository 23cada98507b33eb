/*
 * Composes the main window title from data the plugin host supplies.
 */
using System.Globalization;

namespace PluginInterface
{
    public class Customization
    {
        public virtual string SetMainWindowsText(CultureInfo culture, IPluginWinHost host)
        {
            // For user name Ann and login ann01, this gives "Ann[ann01]-" followed by the skin
            // string for this culture.
            return host.GetCurrentUserName() + "[" + host.GetCurrentLoginName() + "]-" + host.LoadSkinResource<string>(culture, "Windows_Title_Host");
        }
    }
}
