namespace SYSCommon.VO.ProtocolVO.CommonRequestVO
{
    /// <summary>
    /// 提交设备信息请求
    /// </summary>
    public class SubmissionEquipmentRequestVO
    {
    }

    /// <summary>
    /// 获取用户设备关联码请求
    /// </summary>
    public class GetUserdeviceIcodeRequestVO
    {
    }

    /// <summary>
    /// 设备关联请求
    /// </summary>
    public class UserdeviceBindRequestVO
    {
    }
}
