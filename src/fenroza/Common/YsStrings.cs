/*
 * String helpers: two substring tests that treat an empty word as not found, and a trimmer for
 * tree-view path text that cuts out a four-character piece beginning at the first '['.
 */
using System;

namespace fenroza.Common
{
    /// <summary>文字列に関するヘルパ クラス</summary>
    public class YsStrings : IDisposable
    {

        #region IDisposable メンバ

        void IDisposable.Dispose()
        {
            return;
        }
        public void Dispose()
        {
            return;
        }

        #endregion

        public YsStrings()
        {

            return;
        }

        //指定する単語が文字列に含まれるか否かを返す
        public bool HasString(string target, string word)
        {
            // Without this check IndexOf("") would return 0 and report a match. A null target
            // throws.
            if (word == "")
            {
                return false;
            }

            if (target.IndexOf(word) >= 0)
            {
                //ある
                return true;
            }
            else
            {
                return false;
            }
        }

        //指定する単語が文字列に含まれるか否かを返す
        public bool HasString(string target, string word, int startIndex, int count)
        {
            if (word == "")
            {
                return false;
            }

            // IndexOf throws ArgumentOutOfRangeException when startIndex plus count runs past the
            // end of target.
            if (target.IndexOf(word, startIndex, count) >= 0)
            {
                //ある
                return true;
            }
            else
            {
                return false;
            }
        }

        public string GetTreeViewClickRaceString(string strTreeViewFullPath)
        {
            int iWork = 0;
            string strWork = string.Empty;
            string strFullPath = strTreeViewFullPath;

            iWork = strFullPath.IndexOf("[");
            // This drops the first '[' and the three characters after it, so "ABC[12]D" becomes
            // "ABC" + "D" = "ABCD". If there is no '[', iWork is -1 and Substring(0, -1) throws.
            strWork = strFullPath.Substring(0, iWork) + strFullPath.Substring(iWork + 4, strFullPath.Length - (iWork + 4));

            return strWork;
        }
    }
}
