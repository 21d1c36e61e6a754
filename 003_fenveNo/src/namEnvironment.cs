/*
 * Checks whether a folder can be written, lists installed font names, and makes pseudo-unique
 * numbers and strings from the clock and the Visual Basic random generator. The string overload of
 * DirWriteOk validates the path. It then creates the folder if it is missing, or else writes and
 * deletes a probe file named by UniqueStr through namStrings.StrToFile. The bool overload turns
 * that message into true or false, with an optional message box. The z_ methods return the
 * forbidden-character lists used in messages and by namFiles.FNameOk.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.IO;

namespace fenveNo
{
    public   class namEnvironment
    {
        public namEnvironment()
        {
        }

        /// <summary>
        /// True only when the string overload returns an empty message. Otherwise the message is
        /// shown if lMess is set.
        /// </summary>
        public static bool DirWriteOk(string cDirectory, bool lMess)
        {
            string cStr;
            bool lRet = false;
            cStr = DirWriteOk(cDirectory);
            if (cStr == "")
            {
                lRet = true;
            }
            else
            {
                lRet = false;
                if (lMess ) 
                {
                    MessageBox.Show(cStr, "提示");
                }
            }
            return lRet; 
        }


        //\\\ <summary>
        //\\\ DirWriteOk (cDirectory As string ) As string
        //\\\     Fuction: Check the directory whether can write files.
        //\\\ </summary>
        //\\\ <param name="cDirectory"> Directory ( full path) on the Source drive.</param>
        //\\\ <returns>
        //\\\ Ret Value : procedure return 
        //\\\ OK = "",HaveErrInfo != ""
        //\\\ </returns>
        public static string DirWriteOk( string cDirectory)
        {
            // Returns empty text on success, otherwise a message for the first failed check. The
            // checks run in order: length, full-path form, then creation or a probe write.
            string cErrInform = "";
            // Paths of three characters or fewer, such as a bare drive root, are rejected before
            // any file system call.
            if (cDirectory.Length <= 3)
            {
                cErrInform = cDirectory + "\r\n\r\n该路径不是完整路径！\r\n需变更路径。";
                return cErrInform;
            }
            // The trailing backslash is removed so that the GetFullPath comparison can match.
            // Relative paths, ".." segments or forward slashes are normalized differently, so they
            // fail the comparison. Exceptions from GetFullPath go to the invalid-character
            // message.
            if (cDirectory.Substring( cDirectory.Length - 1 ) == "\\")
            {
                cDirectory = cDirectory.Substring(0, cDirectory.Length - 1);
            }
            try
            {
                if (System.IO.Path.GetFullPath(cDirectory) != cDirectory)
                {
                    cErrInform = cDirectory + "\r\n\r\n该路径不是完整或有效的路径！\r\n需变更路径。";
                    return cErrInform;
                }
            }
            catch (System.Exception ex)
            {
                cErrInform = cDirectory + "\r\n\r\n该路径包含无效字符！，需变更路径。\r\n\r\n注：不能包含以下字符：\r\n" + z_GetInValidDir();
                return cErrInform;
            }
            bool lRet = true;
            try
            {
                // A newly created folder is not probed; successful creation counts as writable. An
                // existing folder is tested by writing a real file.
                if (!(System.IO.Directory.Exists(cDirectory)))
                {
                    System.IO.Directory.CreateDirectory(cDirectory);
                }
                else
                {
                    string cStr;
                    cStr = cDirectory + "\\" + namEnvironment.UniqueStr() + ".txt";
                    // The probe file is deleted only when StrToFile reports that it was written.
                    lRet = namStrings.StrToFile("a", cStr, false);
                    if (lRet)
                    {
                        System.IO.File.Delete(cStr);
                    }
                }
            }
            catch (System.Exception ex)
            {
                lRet = false;
            }
            if (!(lRet))
            {
                cErrInform = cDirectory + "\r\n\r\n该路径没有读写权限，或路径名称不符合规范！\r\n需变更路径。";
            }
            return cErrInform;
        }


        /// <summary>
        /// Forbidden characters for paths. FNameOk uses this list when checking directories.
        /// </summary>
        public static string z_GetInValidDir(  )
        {
            return "*?|><\"";
        }

        /// <summary>
        /// Forbidden characters for a single file or folder name. This list adds the path
        /// separators and the colon.
        /// </summary>
        public static string z_GetInValidFNmae()
        {
            return "*?|><\":/\\";
        }

        //\\\<Description>
        //\\\ <para>GetFontNames();</para>
        //\\\ <para>Description： </para>
        //\\\ <para>        返回系统字体名称 </para>
        //\\\ <para>Parameter： </para>
        //\\\ <para>        (无) </para>
        //\\\ <para></para>
        //\\\ <para>Return Value:  Array</para>
        //\\\</Description>
        public static string[] GetFontNames()
        {
            // Names are copied before the collection is disposed, in the order Families returns
            // them.
            System.Drawing.Text.InstalledFontCollection myFont = new System.Drawing.Text.InstalledFontCollection();
            FontFamily[] FM;
            FM = myFont.Families;
            string[] arrName = new string[FM.Length];
            for (int _i = 0; _i < FM.Length; _i++)
            {
                arrName[_i] = FM[_i].Name;
            }
            myFont.Dispose();
            return arrName;
        }

        public static string UniqueStr()
        {
            long nVar = UniqueLong();
            return UniqueStr2(nVar);
        }
        public static string UniqueStr_1()
        {
            long nVar = UniqueLong_1();
            return UniqueStr2_1(nVar);
        }

        /// <summary>
        /// Appends a random decimal number from 0 to 999 to the hex form of nValue. Keeping only
        /// the last 18 characters keeps that random suffix and the low-order hex digits.
        /// </summary>
        public static string UniqueStr2(long nValue)
        {
            string cStr = Conversion.Hex(nValue);
            cStr += Convert.ToInt32(Conversion.Int(VBMath.Rnd() * 1000)).ToString();
            if (cStr.Length > 18)
            {
                cStr = cStr.Substring(cStr.Length - 18);
            }
            return cStr;
        }

        public static string UniqueStr2_1(long nValue)
        {
            string cStr;
            cStr = Conversion.Hex(nValue);
            return cStr;
        }


        /// <summary>
        /// The absolute tick difference from a fixed base time, followed by the digits of a random
        /// 0 to 99. Keeping the last 18 digits makes the text fit in a long, whose maximum has 19
        /// digits.
        /// </summary>
        public static long UniqueLong()
        {
            string cStr;
            DateTime dNow = DateAndTime.Now;
            DateTime dBase = new DateTime(2001, 1, 1, 0, 0, 0, 100);
            cStr = Math.Abs(dNow.Ticks - dBase.Ticks) + Conversion.Int(VBMath.Rnd() * 100).ToString();
            if (cStr.Length > 18)
            {
                cStr = cStr.Substring(cStr.Length - 18);
            }
            return Convert.ToInt64(cStr);
        }

        /// <summary>
        /// The tick difference only, with no random part, so two calls within the same clock tick
        /// return the same value.
        /// </summary>
        public static long UniqueLong_1()
        {
            DateTime dNow = DateAndTime.Now;
            DateTime dBase = new DateTime(2001, 1, 1, 0, 0, 0, 100);
            long nVar = Math.Abs(dNow.Ticks - dBase.Ticks);
            return nVar;
        }

        /// <summary>
        /// The last 8 digits of the current tick count, so the result is between 0 and 99,999,999
        /// and fits an int. It repeats every 10^8 ticks, which is 10 seconds.
        /// </summary>
        public static int UniqueInt()
        {
            string cStr;
            cStr = System.DateTime.Now.Ticks.ToString();
            return Convert.ToInt32(Math.Round(Conversion.Val(cStr.Substring(cStr.Length - 8))));
        }

    }
}
