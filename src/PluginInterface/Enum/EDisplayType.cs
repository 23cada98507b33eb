using System;

namespace PluginInterface.Enum
{
    /// <summary>
    /// Value 1 is not defined; DisplayType from config is cast without checking.
    /// </summary>
    public enum EDisplayType
    {
        /// <summary>
        /// 行情窗口
        /// </summary>
        HQPanel = 0,

        /// <summary>
        /// 交易窗口
        /// </summary>
        TradePanel = 2,

        /// <summary>
        /// 对话框
        /// </summary>
        Dialog = 3,

        /// <summary>
        /// IE对话框
        /// </summary>
        IEDialog = 4
    }
}
