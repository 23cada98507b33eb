/*
 * Contract for requesting help, given a tCode string.
 */
namespace PluginInterface
{
    public interface IHelpRequester
    {
        void Help(string tCode);
    }
}
