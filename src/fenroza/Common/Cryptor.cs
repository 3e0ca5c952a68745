/*
 * Encrypts and decrypts strings with DES, and appends or reads whole text files. The key comes
 * from an embedded resource string and the IV from a caller-supplied string. Both are UTF-8
 * encoded and folded to the algorithm's sizes by ResizeBytesArray, so a decryption matches an
 * encryption only when given the same IV string. Ciphertext is carried as Base64. Every public
 * method catches exceptions and shows an error dialog; the string-returning ones then return an
 * empty string.
 */
using System;
using System.Linq;
using System.Text;

using System.Security.Cryptography;
using System.IO;
using System.Windows.Forms;

using Friend.Properties;

namespace fenroza.Common
{
    /// <summary>DES方式で暗号化/復号化するヘルパ クラス</summary>
    public class Cryptor : IDisposable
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

        /// <summary>秘密鍵</summary>
        private string m_Privatekey = string.Empty;

        public Cryptor()
        {
            // The resource string is loaded once here; each encrypt and decrypt call derives fresh
            // key bytes from it.
            m_Privatekey = Friend.Properties.Resources.PvK;
            return;
        }

        public string PrivateKey
        {
            get
            {
                return m_Privatekey;
            }
        }

        /// <summary>文字列を暗号化して返す</summary>
        /// <param name="strContents">暗号化する文字列</param>
        /// <param name="strPublicKey">公開鍵</param>
        /// <returns>暗号化された文字列</returns>
        public string EncryptString(string strContents, string strPublicKey)
        {
            string strRes = string.Empty;

            try
            {
                // Null or empty input skips encryption and returns an empty string, the same
                // result a failure gives.
                if (!string.IsNullOrEmpty(strContents))
                {
                    //文字列をByte型配列に変換
                    Byte[] bufStr = System.Text.Encoding.UTF8.GetBytes(strContents);

                    //DESCryptoServiceProviderオブジェクトの作成
                    DESCryptoServiceProvider des = new DESCryptoServiceProvider();

                    byte[] bWork1 = System.Text.Encoding.UTF8.GetBytes(PrivateKey);
                    // A null strPublicKey makes GetBytes throw, which ends in the catch below.
                    byte[] bWork2 = System.Text.Encoding.UTF8.GetBytes(strPublicKey);

                    // For DES both des.Key.Length and des.IV.Length are 8, so each byte array is
                    // fitted to exactly 8 bytes.
                    des.Key = ResizeBytesArray(bWork1, des.Key.Length);
                    des.IV = ResizeBytesArray(bWork2, des.IV.Length);

                    System.IO.MemoryStream ms = new System.IO.MemoryStream();
                    ICryptoTransform encTransform = des.CreateEncryptor();
                    CryptoStream encStream = new CryptoStream(ms, encTransform, CryptoStreamMode.Write);

                    encStream.Write(bufStr, 0, bufStr.Length);
                    // FlushFinalBlock writes the padded last block, so ToArray has to come after
                    // it to include that block. With the default padding, 5 input bytes become 8
                    // bytes of ciphertext and 8 input bytes become 16.
                    encStream.FlushFinalBlock();

                    Byte[] bufRes = ms.ToArray();
                    encStream.Close();
                    ms.Close();

                    // Base64 of an 8-byte result is 12 characters and of a 16-byte result is 24.
                    strRes = System.Convert.ToBase64String(bufRes);                    
                }

            }
            catch (Exception ex)
            {
                strRes = string.Empty;
                // The dialog shows the full exception text, and the caller receives an empty
                // string.
                MessageBox.Show("MELSARIXEncryptorのEncryptStringでエラー\r\n" + ex.ToString(),"エラー",MessageBoxButtons.OK,MessageBoxIcon.Error);
            }

            return strRes;
        }


        /// <summary>暗号化された文字列を復号化して返す</summary>
        /// <param name="strContents">暗号化された文字列</param>
        /// <param name="strPublicKey">公開鍵</param>
        /// <returns>復号化された文字列</returns>
        public string DecryptString(string strContents, string strPublicKey)
        {

            string strRes = string.Empty;

            try
            {

                // Null or empty ciphertext returns an empty string without touching the key or IV.
                if (!string.IsNullOrEmpty(strContents))
                {
                    //DESCryptoServiceProviderオブジェクトの作成
                    DESCryptoServiceProvider des = new DESCryptoServiceProvider();

                    byte[] bWork1 = System.Text.Encoding.UTF8.GetBytes(PrivateKey);
                    byte[] bWork2 = System.Text.Encoding.UTF8.GetBytes(strPublicKey);

                    des.Key = ResizeBytesArray(bWork1, des.Key.Length);
                    des.IV = ResizeBytesArray(bWork2, des.IV.Length);

                    //文字列(Base64)をByte型配列に変換
                    byte[] bufStr = System.Convert.FromBase64String(strContents);

                    // FromBase64String throws on text that is not Base64, and that exception ends
                    // in the catch with an empty result.
                    System.IO.MemoryStream ms = new System.IO.MemoryStream(bufStr);
                    ICryptoTransform decTransform = des.CreateDecryptor();
                    CryptoStream decStream = new CryptoStream(ms, decTransform, CryptoStreamMode.Read);
                    System.IO.StreamReader sr = new System.IO.StreamReader(decStream, System.Text.Encoding.UTF8);

                    // ReadToEnd pulls the bytes through the CryptoStream, which removes the
                    // padding, then decodes them as UTF-8 to match the encoding EncryptString
                    // used.
                    strRes = sr.ReadToEnd();
                    sr.Close();
                    decStream.Close();
                    ms.Close();
                }

            }
            catch(Exception ex)
            {
                strRes = string.Empty;
                // Unlike EncryptString, this dialog shows only the exception message.
                MessageBox.Show("MELSARIXEncryptorのDecryptStringでエラー\r\n" + ex.Message,"エラー", MessageBoxButtons.OK,MessageBoxIcon.Error);
            }

            return strRes;
        }

        /// <summary>バイト配列を指定のサイズに調整するヘルパ</summary>
        private byte[] ResizeBytesArray(byte[] bytes, Int32 newSize)
        {
            // Fits a byte array to newSize. Shorter input is copied and the remaining bytes stay
            // zero. Longer input is XOR-folded, with byte i landing at position i mod newSize. For
            // newSize 8, a 10-byte input gives b0^b8, b1^b9, then b2 through b7, and a 3-byte
            // input gives b0, b1, b2 followed by five zeros.
            Byte[] newBytes = new Byte[newSize];
            if (bytes.Length <= newSize)
            {
                //拡大する場合は0を詰める
                for (Int32 i = 0; i < bytes.Length; i++)
                {
                    newBytes[i] = bytes[i];
                }
            }
            else {
                //縮小する場合は排他的論理和を取る
                Int32 j = 0;
                for (Int32 i = 0; i < bytes.Length; i++)
                {
                    newBytes[j++] ^= bytes[i];
                    // Wrapping j back to 0 makes every byte past newSize fold onto an earlier
                    // slot.
                    if (j >= newBytes.Length) { j = 0; }
                }
            }

            return newBytes;
        }

        /// <summary>格納用ファイルに文字列を書き込む</summary>
        /// <param name="filePath">ファイルのフルパス</param>
        /// <param name="strText">書き込む文字列</param>
        public void WriteFile(string filePath, string strText)
        {
            // Writes in UTF-16 (Encoding.Unicode), the same encoding the one-argument ReadFile
            // reads.
            WriteFile(filePath, System.Text.Encoding.Unicode.CodePage, strText);
        }

        /// <summary>格納用ファイルに文字列を書き込む</summary>
        /// <param name="filePath">ファイルのフルパス</param>
        /// <param name="codePage">文字コード</param>
        /// <param name="strText">書き込む文字列</param>
        public void WriteFile(string filePath, Int32 codePage, string strText)
        {
            try
            {
                //格納用ファイルをオープン
                StreamWriter sWriter = new StreamWriter(filePath, true, System.Text.Encoding.GetEncoding(codePage));

                sWriter.WriteLine(strText);

                sWriter.Close();
            }
            catch (Exception ex)
            {
                // Nothing is returned on failure, so the dialog is the only sign that the write
                // did not happen.
                MessageBox.Show("MELSARIXEncryptorのWriteFileでエラー\r\n" + ex.ToString(),"エラー", MessageBoxButtons.OK,MessageBoxIcon.Error);
            }
        }

        /// <summary>文字格納用ファイルの文字列を読み込み、返す</summary>
        /// <param name="filePath">ファイルのフルパス</param>
        public string ReadFile(string filePath)
        {
            // Uses UTF-16 by default to match the one-argument WriteFile.
            return ReadFile(filePath, System.Text.Encoding.Unicode.CodePage);                
        }

        /// <summary>文字格納用ファイルの文字列を読み込み、返す</summary>
        /// <param name="filePath">ファイルのフルパス</param>
        public string ReadFile(string filePath, Int32 codePage)
        {
            string strRes = string.Empty;

            try
            {
                //格納用ファイルをオープン
                StreamReader sReader = new StreamReader(filePath, System.Text.Encoding.GetEncoding(codePage));
                // The returned text keeps the line breaks that WriteLine added, one after each
                // entry written.
                string strRead = sReader.ReadToEnd();

                sReader.Close();

                strRes = strRead;
            }
            catch (Exception ex)
            {
                // A missing file or an unreadable path shows the dialog and gives an empty string.
                strRes = string.Empty;
                MessageBox.Show("MELSARIXEncryptorのReadFileでエラー\r\n" + ex.ToString(),"エラー", MessageBoxButtons.OK,MessageBoxIcon.Error);
            }

            return strRes;
        }
    }
}
