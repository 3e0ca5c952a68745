#region
using System;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
#endregion
namespace fenroza.Common
{
    /// <summary>
    /// 入力チェッククラス
    /// </summary>
    public class Validation:IDisposable
    {
        #region "Dispose"

        void IDisposable.Dispose() { }
        public void Dispose() { }
        #endregion
        #region "Publicメソッド"
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public Validation() { }
        /// <summary>
        /// 数字かどうかを判定　ブランク判定はしない
        /// </summary>
        /// <param name="stTarget">入力値</param>
        /// <returns></returns>
        public bool IsNumeric(string stTarget) 
        {
            double num = 0;
            bool outBool = double.TryParse(stTarget, NumberStyles.Any, null, out num);
            //0より大きく19より小さいか
            if (outBool)
            {
                // Only values strictly between 0 and 19 pass. For example, "18.5" passes, while
                // "0" and "19" fail. NumberStyles.Any with a null provider uses the current
                // culture and also allows currency signs, thousands separators and parentheses.
                if (!(num > 0) || !(num < 19))
                                outBool=false;
            }
            return outBool;
        }
        public bool IsNumericOrOptionStr(string stTarget, string strOption)
        {
            bool outBool = false;
            double num = 0;
            // No range check is applied here. The option string is accepted only by exact match,
            // and only when the input is not numeric.
            outBool = double.TryParse(stTarget, NumberStyles.Any, null, out num);
            if (!outBool)
            {
                if (stTarget == strOption)
                {
                    outBool = true;
                }
            }
            return outBool;
        }
        /// <summary>
        /// 半角英字か
        /// </summary>
        /// <param name="strTarget">チェック対象の文字列</param>
        /// <returns></returns>
        public bool IsLetter(string strTarget) 
        {
            //全角か半角か判断
            int byteCount = Encoding.GetEncoding("Shift_JIS").GetByteCount(strTarget);
            // A single half-width character is one byte in Shift_JIS. Empty and longer strings and
            // full-width characters are therefore rejected.
            if (byteCount != 1)
                return false;
            //アルファベット判定
            if (Char.IsLetter(strTarget, 0))
                return true;
            else
                return false;
        }
        public bool IsLetterOrOptionstr(string strTarget,string strOption)
        {
            bool outBool=false;
            //全角か半角か判断
            int byteCount = Encoding.GetEncoding("Shift_JIS").GetByteCount(strTarget);
            // The option is compared first; an input that is not it passes only as one half-width
            // letter.
            if (byteCount != 1 || strTarget == strOption)
            {
                if (strTarget == strOption)
                {
                    outBool = true;
                }
            }
            else
            {
                //アルファベット判定
                if (Char.IsLetter(strTarget, 0))
                    outBool =true ;
                else
                    outBool=false;
            }
  
            return outBool;
        }
        #endregion
    }
}
