/*
 * Static helpers that move strings between comma-separated text, text files and arrays, and find
 * an item in an array. StrToArr and FileToArr build arrays, ArrToFile writes one item per line,
 * and StrInArr searches by exact text or by case-insensitive prefix; the instance constructor
 * holds no state.
 */
using System;
using System.IO;

namespace fenveNo
{
    public class namArrays
    {
        public namArrays()
        {
        }

        /// <summary>
        /// 以 "," 分割 cStr；lEmpty 为 false 时去掉空项，如 ",z0,A," 得 {"z0","A"}。
        /// </summary>
        public static string[] StrToArr(string cStr, bool lEmpty)
        {
            if (string.IsNullOrEmpty(cStr))
            {
                return new string[0];
            }
            // With lEmpty true, empty entries stay: ",z0,A," gives {"", "z0", "A", ""}.
            return cStr.Split(new string[] { "," }, lEmpty ? StringSplitOptions.None : StringSplitOptions.RemoveEmptyEntries);
        }

        /// <summary>
        /// 文件的各行；lTrim 时去掉每行两端空白。
        /// </summary>
        public static string[] FileToArr(string cFile, bool lTrim)
        {
            string[] arrLine = File.ReadAllLines(cFile);
            if (lTrim)
            {
                for (int _i = 0; _i < arrLine.Length; _i++)
                {
                    arrLine[_i] = arrLine[_i].Trim();
                }
            }
            return arrLine;
        }

        /// <summary>
        /// 每项一行写入 cFile，先创建文件夹。
        /// </summary>
        public static void ArrToFile(Array arr, string cFile, bool lAppend)
        {
            // Path.GetDirectoryName returns "" for a bare file name and CreateDirectory throws on
            // that, so cFile needs a folder part.
            Directory.CreateDirectory(Path.GetDirectoryName(cFile));
            using (StreamWriter oWriter = new StreamWriter(cFile, lAppend))
            {
                foreach (object oItem in arr)
                {
                    oWriter.WriteLine(oItem);
                }
            }
        }

        /// <summary>
        /// 第一个相符项的序号，没有时返回 -1。nFlag=11：以 cStr 开头，不分大小写；其他：完全相同。
        /// </summary>
        public static int StrInArr(Array aArr, string cStr, int nFlag)
        {
            for (int _i = 0; _i < aArr.Length; _i++)
            {
                // Convert.ToString turns a null item into "", so null entries compare as empty
                // text; with nFlag 11, an empty cStr matches item 0.
                string cItem = Convert.ToString(aArr.GetValue(_i));
                if (nFlag == 11 ? cItem.StartsWith(cStr, StringComparison.OrdinalIgnoreCase) : cItem == cStr)
                {
                    return _i;
                }
            }
            return -1;
        }
    }
}
