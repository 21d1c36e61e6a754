/*
 * Static helpers that split text around a separator, find the nth occurrence of a substring, and
 * read or write whole text files. All searches use ordinal comparison. The Left/Right pairs differ
 * in using the first or last occurrence, and in what they return when the separator is absent: the
 * whole text for Left, "" for Right.
 */
using System;
using System.IO;

namespace fenveNo
{
    public class namStrings
    {
        public namStrings()
        {
        }

        /// <summary>
        /// cFgf 第一次出现之前的文本；cStr 中没有 cFgf 时返回整个 cStr。
        /// </summary>
        public static string GetFgfLeft(string cStr, string cFgf)
        {
            int nIndex = cStr.IndexOf(cFgf, StringComparison.Ordinal);
            return nIndex < 0 ? cStr : cStr.Substring(0, nIndex);
        }

        /// <summary>
        /// cFgf 第一次出现之后的文本；没有 cFgf 时返回 ""。
        /// </summary>
        public static string GetFgfRight(string cStr, string cFgf)
        {
            int nIndex = cStr.IndexOf(cFgf, StringComparison.Ordinal);
            return nIndex < 0 ? "" : cStr.Substring(nIndex + cFgf.Length);
        }

        /// <summary>
        /// cFgf 最后一次出现之前的文本；没有 cFgf 时返回整个 cStr。
        /// </summary>
        public static string GetLastFgfLeft(string cStr, string cFgf)
        {
            int nIndex = cStr.LastIndexOf(cFgf, StringComparison.Ordinal);
            // Example: "/a/b/c" with "/" gives "/a/b" here and "c" from GetLastFgfRight;
            // claXmlOper.AddNewNode splits XPaths this way.
            return nIndex < 0 ? cStr : cStr.Substring(0, nIndex);
        }

        /// <summary>
        /// cFgf 最后一次出现之后的文本；没有 cFgf 时返回 ""。
        /// </summary>
        public static string GetLastFgfRight(string cStr, string cFgf)
        {
            int nIndex = cStr.LastIndexOf(cFgf, StringComparison.Ordinal);
            return nIndex < 0 ? "" : cStr.Substring(nIndex + cFgf.Length);
        }

        /// <summary>
        /// cSearch 在 cStr 中第 nTimes 次（从1起）出现的位置（从0起）；没有时返回 -1。
        /// </summary>
        public static int AtC(string cSearch, string cStr, int nTimes)
        {
            int nIndex = -1;
            for (int _i = 1; _i <= nTimes; _i++)
            {
                // Each search restarts one past the previous hit, so overlaps count: "aa" in "aaa"
                // is found at 0, then at 1. An nTimes of 0 or less skips the loop and returns -1.
                nIndex = cStr.IndexOf(cSearch, nIndex + 1, StringComparison.Ordinal);
                if (nIndex < 0)
                {
                    break;
                }
            }
            return nIndex;
        }

        public static string FileToStr(string cFile)
        {
            return File.ReadAllText(cFile);
        }

        /// <summary>
        /// 写入（或追加）cStr 到 cFile；成功返回 true，任何错误返回 false。
        /// </summary>
        public static bool StrToFile(string cStr, string cFile, bool lAppend)
        {
            try
            {
                using (StreamWriter oWriter = new StreamWriter(cFile, lAppend))
                {
                    oWriter.Write(cStr);
                }
                return true;
            }
            catch (System.Exception myEx)
            {
                // Any exception, such as a missing folder or denied access, becomes false with no
                // message kept.
                return false;
            }
        }
    }
}
