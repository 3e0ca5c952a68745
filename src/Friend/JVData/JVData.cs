/*
 * Wraps an AxJVLink control supplied by the caller and turns the result of its JVClose call into a
 * Japanese status message. The class holds no other state, and both Dispose methods do nothing.
 */
using System;

using AxJVDTLabLib;

namespace Friend.JVData
{
    public class JVData : IDisposable
    {
        private AxJVLink _axJVLink;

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

        public JVData(AxJVLink axJVLink)
        {
            this._axJVLink = axJVLink;
            return;
        }

        public string JVClosing()
        {
            long iRet = 0;

            if(this._axJVLink != null)
            {
                iRet = _axJVLink.JVClose();

                // A return code of 0 gives the success text with "0" appended. Any other code,
                // such as -1, gives the error text ending in that code. A null control gives the
                // creation-failure text without calling JVClose.
                if (iRet == 0)
                {
                    return "正常終了しました" + iRet.ToString();
                }
                else
                {
                    return "JVCloseエラー:" + iRet.ToString();
                }
            }
            else
            {
                return "_axJVLinkオブジェクト生成失敗";
            }
        }

    }
}
