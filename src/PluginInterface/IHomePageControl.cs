/*
 * Home page control contract: a resettable control with a read-only title.
 */
namespace PluginInterface
{
    public interface IHomePageControl
    {
        void Reset();

        string Title
        {
            get;
        }
    }
}
