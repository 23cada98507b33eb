namespace SYSCommon.VO.ProtocolVO.CommonResponseVO
{
    /// <summary>
    /// 提交设备信息应答
    /// </summary>
    public class SubmissionEquipmentResponseVO
    {
    }

    /// <summary>
    /// 获取用户设备关联码应答
    /// </summary>
    public class GetUserdeviceIcodeResponseVO
    {
    }

    /// <summary>
    /// 设备关联应答
    /// </summary>
    public class UserdeviceBindResponseVO
    {
    }
}
