/*
 * File and folder helpers. They read and write whole files as byte arrays, Base64 text or
 * one-character-per-byte strings, and they validate names, pick unused file and folder names,
 * build a file-version id, and test whether a file is locked by renaming it. The write methods
 * call ConfirmDir to create the parent folder and then BinaryToFile; the read methods go through
 * FileToBinary. Most failures come back as 0 or null rather than as exceptions. The name checks
 * use character lists from namEnvironment, and the lock test uses namEnvironment.UniqueStr for its
 * temporary name.
 */
using System;
using System.Windows.Forms;
using System.Text;
using Microsoft.VisualBasic;
using System.IO;

namespace fenveNo
{
    public   class namFiles
    {
        public namFiles()
        {
        }

        //\\\ <summary>
        //\\\ 如果文件夹不存在，就创建文件夹。
        //\\\ </summary>
        //\\\ <param name="cPFile">文件夹的完整路径</param>
        //\\\ <returns>  == 0 出错， == 1 成功。</returns>  
        public static int ConfirmDir(string cPFile)
        {
            string cPath;
            // Starts at 1, so an existing folder, or a path with no folder part, counts as
            // success.
            int nRet = 1;
            // cPFile is treated as a file path; only its directory portion is ensured. A path
            // without a directory part yields null or empty, and needs no folder.
            cPath = System.IO.Path.GetDirectoryName(cPFile);
            if (!string.IsNullOrEmpty(cPath) && !(System.IO.Directory.Exists(cPath)))
            {
                System.IO.DirectoryInfo myDir = System.IO.Directory.CreateDirectory(cPath);
                if (!(myDir.Exists))
                {
                    nRet = 0;
                }
            }
            return nRet;
        }


        /// <summary>
        /// Returns 1 on success and 0 on failure. FileMode.Create replaces an existing file. A null
        /// array makes BinaryWriter.Write throw, which also yields 0.
        /// </summary>
        public static int BinaryToFile(byte[] aBinary, string cPFile)
        {
            int nRet;
            nRet = ConfirmDir(cPFile);
            if (nRet == 0)
            {
                return nRet;
            }
            // Reset here so that the 1 from ConfirmDir is not mistaken for a finished write.
            nRet = 0;
            try
            {
                // Any exception leaves nRet at 0. The stream is closed in that path too.
                using (System.IO.FileStream fstrm = new System.IO.FileStream(cPFile, System.IO.FileMode.Create, System.IO.FileAccess.Write))
                {
                    System.IO.BinaryWriter bWriter = new System.IO.BinaryWriter(fstrm);
                    bWriter.Write(aBinary);
                    bWriter.Flush();
                    bWriter.Close();
                    fstrm.Close();
                }
                nRet = 1;
            }
            catch (System.Exception myEx)
            {
            }
            return nRet;
        }

        /// <summary>
        /// Returns null when the file cannot be opened or read, for example when it is missing or
        /// locked. An empty file returns an empty array.
        /// </summary>
        public static byte[] FileToBinary(string cPFile)
        {
            byte[] aBinary = null;
            try
            {
                using (System.IO.FileStream fstrm = new System.IO.FileStream(cPFile, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                {
                    System.IO.BinaryReader bReader = new System.IO.BinaryReader( fstrm );
                    aBinary = bReader.ReadBytes((int)fstrm.Length);
                    bReader.Close();
                    fstrm.Close();
                }
            }
            catch (System.Exception myEx)
            {
            }
            return aBinary;
        }

        /// <summary>
        /// An empty string returns 0 without writing, although ConfirmDir may already have created
        /// the folder. Invalid Base64 throws FormatException, which is caught, giving 0.
        /// </summary>
        public static int Base64ToFile(string cBase64Str, string cPFile)
        {
            int nRet;
            nRet = ConfirmDir(cPFile);
            if (nRet == 0)
            {
                return nRet;
            }

            nRet = 0;
            if (cBase64Str.Length > 0)
            {
                try
                {
                    byte[] aByte = System.Convert.FromBase64String(cBase64Str);
                    nRet = BinaryToFile(aByte, cPFile);
                }
                catch (System.Exception myEx)
                {
                }
            }
            return nRet;
        }

        /// <summary>
        /// Returns null when the file cannot be read. An empty file gives an empty string.
        /// </summary>
        public static string FileToBase64(string cPFile)
        {
            byte[] aBinary;
            string cRet = null;
            aBinary = FileToBinary(cPFile);
            if (aBinary == null)
            {
                return cRet;
            }
            try
            {
                cRet = Convert.ToBase64String(aBinary, 0, aBinary.Length);
            }
            catch (ArgumentNullException myEx)
            {
            }
            return cRet;
        }

        /// <summary>
        /// Each character becomes one byte with the same code. The checked cast throws
        /// OverflowException for any character above 255, and this is not caught here. An empty
        /// string returns 0 and writes nothing.
        /// </summary>
        public static int BinStrToFile(string cBinStr, string cPFile)
        {
            int nRet;
            nRet = ConfirmDir(cPFile);
            if (nRet == 0)
            {
                return nRet;
            }
            int nLen;
            int nRet2 = 0;
            nLen = cBinStr.Length;
            if (nLen > 0)
            {
                byte[] aByte = new byte[nLen];
                for (int _i = 0; _i < nLen; _i++)
                {
                    aByte[_i] = checked((byte)cBinStr[_i]);
                }
                nRet2 = BinaryToFile(aByte, cPFile);
            }
            return nRet2;
        }

        /// <summary>
        /// The inverse of BinStrToFile: each byte becomes the character with the same code (0 to
        /// 255), so a round trip keeps the bytes unchanged.
        /// </summary>
        public static string FileToBinStr(string cPFile)
        {
            byte[] aBinary;
            string cStr = null;
            aBinary = FileToBinary(cPFile);
            
            if (aBinary != null)
            {
                int nLen;
                StringBuilder msbr = new StringBuilder();
                nLen = aBinary.Length;
                for (int i = 0; i < nLen; i++)
                {
                    msbr.Append(Strings.ChrW(aBinary[i]));
                }
                cStr = msbr.ToString();
            }

            return cStr;
        }
         
        /// <summary>
        /// nFlag 0 checks a single name against the list that includes separators and the colon;
        /// any other value checks a path against the shorter list. An empty name always shows a
        /// message, whatever lErrMsg is.
        /// </summary>
        public static bool FNameOk(string cFName, int nFlag, bool lErrMsg)
        {
            if (cFName.Length == 0)
            {
                MessageBox.Show("没有输入文件或路径名称！", "提示");
                return false;
            }

            string cTemp;
            string cStrErr = cFName + "\r\n不符合命名规范：\r\n";

            if (nFlag == 0)
            {
                cTemp = namEnvironment.z_GetInValidFNmae();
                cStrErr = cStrErr + "文件夹或文件名称不能含有以下字符！\r\n" + cTemp;
            }
            else
            {
                cTemp = namEnvironment.z_GetInValidDir();
                cStrErr = cStrErr + "文件夹路径不能含有以下字符！\r\n" + cTemp + ":";
            }
            // Returns false at the first forbidden character found; the message names the list,
            // not the character.
            for (int _i = 0; _i < cTemp.Length; _i++)
            {
                string cStr = Convert.ToString(cTemp[_i]);
                if (cFName.IndexOf(cStr) >= 0)
                {
                    if (lErrMsg)
                    {
                        MessageBox.Show(cStrErr, "提示");
                    }
                    return false;
                }
            }
            return true;
        }

        //\\\<Description>
        //\\\ <para>UniqueFile( string cFile ) as string</para>
        //\\\ <para>Description： </para>
        //\\\ <para>        确保  cFile 不重名 </para>
        //\\\ <para>Parameter： </para>
        //\\\ <para>        cFile         完整的文件名（含路径）</para>                           
        //\\\ <para>Return Value:   Sring</para>
        //\\\</Description> 
        public static string UniqueFile(string cFile)
        {
            string cRet;
            cRet = cFile;
            if (System.IO.File.Exists(cFile))
            {
                string cEx;
                cEx = System.IO.Path.GetExtension(cFile);
                string cName;
                cName = cFile.Substring(0, cFile.Length - cEx.Length);
                int nRn;
                nRn = 0;
                do
                {
                    nRn = nRn + 1;
                    cRet = cName + "_" + nRn.ToString() + cEx;
                } while (System.IO.File.Exists(cRet));

            }
            return cRet;
        }


        /// <summary>
        /// The same numbering, checked against a list instead of the disk. Each candidate has cFgf
        /// appended before the namArrays.StrInArr lookup with mode 11. A null or empty array
        /// returns the name unchanged.
        /// </summary>
        public static string UniqueFName(string cFName, Array aArr, string cFgf)
        {
            string cStr;
            string cRet = cFName;
            if (!((aArr == null) || aArr.Length == 0))
            {
                cStr = cRet + cFgf;
                if (namArrays.StrInArr(aArr, cStr, 11) >= 0)
                {
                    string cEx;
                    cEx = System.IO.Path.GetExtension(cRet);
                    string cName;
                    cName = cFName.Substring(0, cRet.Length - cEx.Length);
                    int nRn;
                    nRn = 0;
                    do
                    {
                        nRn = nRn + 1;
                        cRet = cName + "_" + nRn.ToString() + cEx;
                        cStr = cRet + cFgf;
                    } while (namArrays.StrInArr(aArr, cStr, 11) >= 0);
                }
            }
            return cRet;
        }

        //\\\<Description>
        //\\\ <para>UniqueDir( string cDir, bool IsInclude ) as string</para>
        //\\\ <para>Description： </para>
        //\\\ <para>        取得一个不重名文件夹名称 </para>
        //\\\ <para>Parameter： </para>
        //\\\ <para>        cDir     文件夹完整路径</para>        
        //\\\ <para>        IsInclude  如果初始为TRUE,则没有发现重名文件夹时，返回原名 </para>                   
        //\\\ <para>Return Value:   Sring</para>
        //\\\</Description>
        public static string UniqueDir(string cDir, bool IsInclude)
        {
            // With IsInclude false, cDir itself is never returned and numbering starts at 1. The
            // number is appended directly with no separator, so a folder x becomes x1, x2 and so
            // on.
            string cStr = cDir;
            int nR = 0;

            if (!IsInclude)
            {
                nR = nR + 1;
                cStr = cDir + nR.ToString();
            }

            while (true)
            {
                if (!System.IO.Directory.Exists(cStr))
                {
                    break;
                }
                nR = nR + 1;
                cStr = cDir + nR.ToString();
            }

            return cStr;
        }


        //\\\ <Description>
        //\\\ <para>GetFileId (cFile As String ) As String</para>
        //\\\ <para>功能： </para>
        //\\\ <para>    取得特定文件的 FileId </para>
        //\\\ <para>参数： </para>
        //\\\ <para>    cFile    文件名</para>
        //\\\ <para></para>
        //\\\ <para>返回值:  </para>
        //\\\ <para>    如果发现指定文件，返回其 FileId。否则，返回””</para>
        //\\\ </Description>
        public static string GetFileId(string cFile)
        {
            // The id is the FILETIME difference of the last write time from a fixed base, then "_"
            // and the length in bytes. It changes when either the write time or the size changes.
            // A missing file gives an empty string.
            string cRet = "";
            System.IO.FileInfo myFile = new System.IO.FileInfo(cFile);
            if (myFile != null)
            {
                if (myFile.Exists)
                {
                    DateTime mTime = myFile.LastWriteTime;
                    DateTime dTime = new DateTime(2000, 1, 1, 1, 1, 1);
                    cRet = ((mTime.ToFileTime() - dTime.ToFileTime())).ToString();
                    cRet = cRet + "_" + (Convert.ToString(myFile.Length));
                }
            }
            return cRet;
        }

          

            /// <summary>
            /// Checks each file in turn. When the user answers OK for a locked file, the index
            /// steps back so that the same file is tested again. Cancel (-1), a free file or a
            /// missing file moves on.
            /// </summary>
            public static void z_ChecFileFree(string[] arrFile)
        {
            if (arrFile == null)
            {
                return;
            }
            if (arrFile.Length <= 0)
            {
                return;
            }
            for (int _i = 0; _i < arrFile.Length; _i++)
            {
                int nt = z_ChecFileFree(arrFile[_i]);
                if (nt == 1)
                {
                    _i = _i - 1;
                }
            }
        }

        /// <summary>
        /// Renames the file to a unique name and back; a failing first rename is taken to mean the
        /// file is in use. Returns 0 when the file is missing or free, 1 when the user presses OK
        /// and -1 on Cancel.
        /// </summary>
        public static int z_ChecFileFree(string cFile)
        {
            string fName, cDir;
            int nRet = 0;
            if (!(System.IO.File.Exists(cFile)))
            {
                return nRet;
            }

            cDir = System.IO.Path.GetDirectoryName(cFile);
            fName = System.IO.Path.GetFileName(cFile);
            string nName;
            nName = namEnvironment.UniqueStr();
            string cErrInfo;
            cErrInfo = "";
            try
            {
                // RenameFile takes only a new name, so the temporary file stays in the same
                // folder. That is why mFile is rebuilt from cDir.
                Microsoft.VisualBasic.FileIO.FileSystem.RenameFile(cFile, nName);
            }
            catch (System.Exception myEx)
            {
                cErrInfo = "" + myEx.Message;
            }
            if (cErrInfo == "")
            {
                string mFile ;
                mFile = cDir + "\\" + nName;
                // Restores the original name. This call is outside any try, so a failure here
                // reaches the caller.
                Microsoft.VisualBasic.FileIO.FileSystem.RenameFile(mFile, fName);
            }
            else
            {
                DialogResult nAnswer;
                nAnswer = System.Windows.Forms.MessageBox.Show(cFile + "\r\n当前文件正被使用，需先关闭该文件！。\r\n\r\n注：请查看屏幕底部状态栏，关闭该文件的编辑窗口后，再按本对话框的‘确认’键。\r\n", "提示", MessageBoxButtons.OKCancel);
                if (nAnswer == DialogResult.OK)
                {
                    nRet = 1;
                }
                else
                {
                    nRet = -1;
                }
            }
            return nRet;
        }

    }
}
