using System;

namespace PluginInterface.Enum
{
    /// <summary>
    /// Kind of account logging in.
    /// </summary>
    public enum EIdentityType
    {
        /// <summary>
        /// 会员
        /// </summary>
        Member,

        /// <summary>
        /// 客户
        /// </summary>
        Client
    }
}
