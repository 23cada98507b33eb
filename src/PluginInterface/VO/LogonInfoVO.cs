namespace PluginInterface.VO
{
    /// <summary>
    /// 登陆信息, passed to IPlugin.Logon.
    /// </summary>
    public class LogonInfoVO
    {
    }
}
