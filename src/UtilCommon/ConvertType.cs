namespace UtilCommon
{
    /// <summary>
    /// Text to value conversions that fall back to a default instead of throwing.
    /// </summary>
    public class ConvertType
    {
        public static int StrToInt(string str, int defaultValue)
        {
            int result;
            return int.TryParse(str, out result) ? result : defaultValue;
        }

        public static bool StrToBool(string str, bool defaultValue)
        {
            bool result;
            return bool.TryParse(str, out result) ? result : defaultValue;
        }

        public static bool StrToBool(string str)
        {
            return StrToBool(str, false);
        }
    }
}
