namespace SYSCommon
{
    /// <summary>
    /// Data shared by the whole client process; GetInstance gives the one instance.
    /// </summary>
    public class CommonMemoryData
    {
        private static readonly CommonMemoryData instance = new CommonMemoryData();

        private CommonMemoryData()
        {
        }

        public static CommonMemoryData GetInstance()
        {
            return instance;
        }

        /// <summary>
        /// 模块类型; 2 makes ConfigInfoService read the second set of config files.
        /// </summary>
        public int ModuleType { get; set; }
    }
}
