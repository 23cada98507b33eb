/*
 * Extends IPlugin to supply WinForms user controls, either by form name or as the main control.
 */
using System.Windows.Forms;
using PluginInterface.Interface;

namespace PluginInterface
{
    public interface IPluginWinForm : IPlugin
    {
        UserControl WinForm(string formName, object obj);
        UserControl MainInterface { get; }
    }
}
