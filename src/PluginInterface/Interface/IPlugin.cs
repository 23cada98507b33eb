using PluginInterface.Enum;
using PluginInterface.VO;
using SYSCommon.VO.ProtocolVO.CommonRequestVO;
using SYSCommon.VO.ProtocolVO.CommonResponseVO;
using System;
using System.Windows.Forms;

namespace PluginInterface.Interface
{
    /// <summary>
    /// Contract each trading client plugin implements; configuration comes from PluginConfigInfoVO
    /// and the chosen server from ServerInfo.
    /// </summary>
    public interface IPlugin
    {
        #region 属性

        /// <summary>
        /// 插件名称
        /// </summary>
        string Name { get; set; }

        /// <summary>
        /// 插件编号
        /// </summary>
        int PluginNO { get; set; }

        /// <summary>
        /// 插件版本号
        /// </summary>
        string Version { get; set; }

        /// <summary>
        /// 插件配置信息
        /// </summary>
        PluginConfigInfoVO PluginInfo { get; set; }

        /// <summary>
        /// 是否为可用登陆插件，true：为可用插件，false：不可用
        /// </summary>
        bool IsLogonModule { get; set; }

        /// <summary>
        /// 服务器信息
        /// </summary>
        ServerInfoVO ServerInfo { get; set; }

        #endregion

        #region 方法

        /// <summary>
        /// 插件初始化
        /// </summary>
        void Initialize();

        /// <summary>
        /// 用户签到
        /// </summary>
        /// <param name="logonVO">登陆信息</param>
        /// <param name="info">输出错误信息</param>
        /// <returns>成功返回true，否则返回false</returns>
        bool Logon(LogonInfoVO logonVO, ref string info);

        /// <summary>
        /// 验证当前用户是否登陆成功
        /// </summary>
        /// <param name="info">输出错误信息</param>
        /// <returns>
        /// true:用户成功登录
        /// false:用户未登录，具体原因根据info获取
        /// </returns>
        bool CheckUser(ref string info);

        /// <summary>
        /// 获取当前用户登陆Ip地址
        /// </summary>
        /// <returns>返回用户Ip地址</returns>
        string ConnectionIpAdress();

        /// <summary>
        /// 获取显示面板
        /// </summary>
        /// <param name="isLogoned">true,登陆成功后的显示面板，false登陆前的显示面板</param>
        /// <returns>返回显示面板</returns>
        Form GetForm(bool isLogoned);

        /// <summary>
        /// 密码修改
        /// </summary>
        /// <param name="newPWD">修改后的密码</param>
        /// <param name="oldPWD">修改前的密码</param>
        /// <param name="info">输出错误信息</param>
        /// <returns>成功返回true，否则返回false</returns>
        bool ChgPWD(EPasswordType passwordType, string newPWD, string oldPWD, ref string info);

        /// <summary>
        /// 注销
        /// </summary>
        /// <param name="o">参数信息</param>
        void Logoff(object o);

        /// <summary>
        /// 提交设备信息
        /// </summary>
        /// <param name="req"></param>
        /// <returns></returns>
        SubmissionEquipmentResponseVO SubmissionEquipment(SubmissionEquipmentRequestVO req);

        /// <summary>
        /// 获取用户设备关联码
        /// </summary>
        /// <param name="req"></param>
        /// <returns></returns>
        GetUserdeviceIcodeResponseVO GetUserdeviceIcode(GetUserdeviceIcodeRequestVO req);

        /// <summary>
        /// 设备关联
        /// </summary>
        /// <param name="req"></param>
        /// <returns></returns>
        UserdeviceBindResponseVO UserdeviceBind(UserdeviceBindRequestVO req);
        #endregion

        /// <summary>
        /// Generic hook for extra operations chosen by expandType; the meaning of o and the result
        /// depends on that type.
        /// </summary>
        bool ExpandMethod(EExpandType expandType, object o);

        /// <summary>
        /// Releases the plugin's resources; declared here rather than through IDisposable, so using
        /// blocks do not apply.
        /// </summary>
        void Dispose();
    }
}
