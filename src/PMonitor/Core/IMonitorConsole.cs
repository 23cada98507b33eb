namespace PMonitor.Core
{
    /// <summary>
    /// The host's monitor console, handed out by IPluginWinHost.GetMonitorConsole.
    /// </summary>
    public interface IMonitorConsole
    {
    }
}
