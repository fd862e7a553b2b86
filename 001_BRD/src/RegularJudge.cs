using System.Text.RegularExpressions;

namespace BRD
{
    /// <summary>
    /// 输入字符串的正则检查
    /// </summary>
    public static class RegularJudge
    {
        /// <summary>
        /// null 视为不合格。
        /// </summary>
        public static bool IsValidString(string str, string regex)
        {
            if (str == null) return false;
            return Regex.IsMatch(str, regex);
        }
    }
}
