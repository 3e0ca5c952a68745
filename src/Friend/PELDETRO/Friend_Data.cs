/*
 * Downloads a CSV file over FTP, decodes it as Shift_JIS, splits it into lines of fields and
 * merges each data line into the T_Friend table of the caller's DataSet. Each line is matched to a
 * table row on 年月日, 催地 and R. DataSet_Friend tries three sources in order and stops at the first
 * one that returns true; each source builds its URL, user and password from resource strings
 * through m_cr. A source that fails partway leaves the rows it already merged in the table, and
 * the next source merges on top of them. Only the first source sets the progress counters and
 * times its steps.
 */
#region using
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.Text;
using System.Text.RegularExpressions;
using System.Net;
using System.IO;
using fenroza.Common;
#endregion

namespace Friend.PELDETRO
{
    /// <summary>
    /// フレンドデータクラス
    /// </summary>
    public class Friend_Data : IDisposable
    {
        #region "変数"
        private OleDbConnection m_cn;   //データベース接続
        /// <summary>
        /// Used by every download method to turn resource strings into the URL, user name and
        /// password through DecryptString.
        /// </summary>
        private Cryptor m_cr;
        #endregion

        #region IDisposable メンバ

        void IDisposable.Dispose(){}
        public void Dispose(){}

        #endregion

        #region "Publicメソッド"
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public Friend_Data(OleDbConnection cn)
        {
            this.m_cn = cn;
            m_cr = new Cryptor();
        }

        /// <summary>
        /// データ取り込み（取得先を順に試行する）
        /// </summary>
        public bool DataSet_Friend(ref DataSet dataset, ref int dlcsLength, ref int nowCount)
        {
            // The second source runs only when the first returns false, and the third only when
            // the second also fails. A false result means all three failed, and the dataset may
            // still hold rows merged before a failure.
            if (!DataSet_Friend_01(ref dataset, ref dlcsLength, ref nowCount))
            {
                if (!DataSet_Friend_02(ref dataset, ref dlcsLength))
                {
                    if (!DataSet_Friend_03(ref dataset,ref dlcsLength))
                    {
                        return false;
                    }
                }
            }
            return true;
        } 
        #endregion

        #region "Privateメソッド"
        /// <summary>
        /// データ取り込み
        /// </summary>
        private bool DataSet_Friend_01(ref DataSet dataset, ref int dlcsLength, ref int nowCount)
        {
            bool functionReturnValue = true;
            string url = string.Empty;
            int i = 0;
            WebResponse res = null;

            // Times three spans in turn: the connection and response, the download and parse, and
            // the merge loop.
            StopWatcher sww = new StopWatcher();

            //マウスポインターを変更
            Cursor.Current = Cursors.WaitCursor;
            // Every exception in this block is caught here and becomes a false return, which sends
            // DataSet_Friend on to the next source. This includes the one that CsvTextToArrayList
            // rethrows after its message.
            try
            {
                
                sww.StopwatchStart();
                // The URL and the two credential strings all use the same key resource.
                url = m_cr.DecryptString(Properties.Resources.URL2_01, Properties.Resources.PbKey);
                //FTPリクエストデータ作成
                WebRequest req = WebRequest.Create(url);
                //ユーザーとパスワードを指定する
                req.Credentials = new NetworkCredential(m_cr.DecryptString(Properties.Resources.FTPA_01, Properties.Resources.PbKey),
                                               m_cr.DecryptString(Properties.Resources.FTPP_01, Properties.Resources.PbKey));
                //ダウンロードするときはRETRを指定する
                req.Method = "RETR";
                //サーバーからの応答を10秒でタイムアウトさせる
                req.Timeout = 10000;
                //FTPサーバーから応答を取得
                res = req.GetResponse();
                //応答ストリームを取得
                Stream resStrm = res.GetResponseStream();
                sww.StopwatchEnd();

                sww.StopwatchStart();
                //受信バッファ
                byte[] readBytes = new byte[32768];
                //メモリ        
                MemoryStream msTest = new MemoryStream();
                // Reads in chunks of up to 32768 bytes until Read returns 0 at the end of the
                // stream. The whole file is collected in memory before decoding, so a Shift_JIS
                // character split across two chunks still decodes whole.
                while (true)
                {
                    //ftpサーバーからダウンロード
                    int resSize = resStrm.Read(readBytes, 0, readBytes.Length);
                    if (resSize <= 0)
                        break;
                    msTest.Write(readBytes, 0, resSize);

                }
                string fileText = Encoding.GetEncoding("Shift_JIS").GetString((msTest.ToArray()));
                List<List<string>> dataCsvs = CsvTextToArrayList(fileText);
                sww.StopwatchEnd();
                // The progress total is the number of parsed lines, header included, plus one. For
                // example, a header and 2 data lines give 4.
                dlcsLength = dataCsvs.Count + 1;


                sww.StopwatchStart();
                for(i=0;i<dataCsvs.Count;i++){
                    // Counts every line, header included, so nowCount rises by dataCsvs.Count from
                    // the value the caller passed in.
                    nowCount = nowCount + 1;
                    //タイトル行でなければ
                    if (i != 0)
                    {
                        // Lines with an empty first field are skipped. A line with fewer than 15
                        // fields throws on the indexing below, which fails this source while
                        // keeping the lines merged before it.
                        if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                        {
                            DataRow[] dataRows;
                            // The date is wrapped in # so the filter compares it as a date
                            // literal, while 催地 and R are quoted strings with single quotes
                            // doubled.
                            string wkStr = "年月日 =#" + dataCsvs[i][0].ToString()
                                            + "# and 催地 = '"
                                            + dataCsvs[i][1].ToString().Replace("'", "''")
                                            + "' and R = '"
                                            + dataCsvs[i][2].ToString().Replace("'", "''") + "'";
                            dataRows = dataset.Tables["T_Friend"].Select(wkStr);

                            // Exactly one match is overwritten field by field and no match adds a
                            // new row. Two or more matches leave the line unapplied.
                            if (dataRows.Length == 1)
                            {
                                if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                {
                                    DateTime cDtTest;
                                    string wkDt = dataCsvs[i][0].ToString();
                                    // A date that fails to parse leaves 年月日 unchanged. An R that
                                    // is not an integer makes int.Parse throw and fails the whole
                                    // source.
                                    if (DateTime.TryParse(wkDt, out cDtTest))
                                        dataRows[0]["年月日"] = cDtTest;
                                }
                                dataRows[0]["催地"] = dataCsvs[i][1].ToString();
                                if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                    dataRows[0]["R"] = int.Parse(dataCsvs[i][2].ToString());
                                dataRows[0]["F00"] = dataCsvs[i][3].ToString();
                                dataRows[0]["F01"] = dataCsvs[i][4].ToString();
                                dataRows[0]["F02"] = dataCsvs[i][5].ToString();
                                dataRows[0]["F03"] = dataCsvs[i][6].ToString();
                                dataRows[0]["F04"] = dataCsvs[i][7].ToString();
                                dataRows[0]["F05"] = dataCsvs[i][8].ToString();
                                dataRows[0]["F06"] = dataCsvs[i][9].ToString();
                                dataRows[0]["F07"] = dataCsvs[i][10].ToString();
                                dataRows[0]["F08"] = dataCsvs[i][11].ToString();
                                dataRows[0]["F09"] = dataCsvs[i][12].ToString();
                                dataRows[0]["F10"] = dataCsvs[i][13].ToString();

                                // Fields 3 to 13 fill F00 to F10 in order, and field 14 is the
                                // message.
                                dataRows[0]["メッセージ"] = dataCsvs[i][14].ToString();
                            }
                            else
                            {
                                if (dataRows.Length <= 0)
                                {
                                    DataRow newRow;
                                    // NewRow gives a row with the table's schema, but the row is
                                    // not part of the table until Rows.Add below.
                                    newRow = dataset.Tables["T_Friend"].NewRow();

                                    if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                    {
                                        DateTime cDtTest;
                                        string wkDt = dataCsvs[i][0].ToString();
                                        // If the date fails to parse, the new row keeps the
                                        // column's default for 年月日.
                                        if (DateTime.TryParse(wkDt, out cDtTest))
                                            newRow["年月日"] = cDtTest;
                                    }
                                    newRow["催地"] = dataCsvs[i][1].ToString();
                                    if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                        newRow["R"] = int.Parse(dataCsvs[i][2].ToString());
                                    newRow["F00"] = dataCsvs[i][3].ToString();
                                    newRow["F01"] = dataCsvs[i][4].ToString();
                                    newRow["F02"] = dataCsvs[i][5].ToString();
                                    newRow["F03"] = dataCsvs[i][6].ToString();
                                    newRow["F04"] = dataCsvs[i][7].ToString();
                                    newRow["F05"] = dataCsvs[i][8].ToString();
                                    newRow["F06"] = dataCsvs[i][9].ToString();
                                    newRow["F07"] = dataCsvs[i][10].ToString();
                                    newRow["F08"] = dataCsvs[i][11].ToString();
                                    newRow["F09"] = dataCsvs[i][12].ToString();
                                    newRow["F10"] = dataCsvs[i][13].ToString();
                                    newRow["メッセージ"] = dataCsvs[i][14].ToString();

                                    dataset.Tables["T_Friend"].Rows.Add(newRow);
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // The exception is dropped without a message, so the caller only sees false.
                functionReturnValue = false;
            }
            finally
            {
                // 応答とそのストリームを閉じる
                if (res != null)
                    res.Close();
            }
            // Ends the span that is still open: the merge loop on success, or whichever step
            // threw. The catch does not rethrow, so this line is reached on both paths.
            sww.StopwatchEnd();

            // カーソルを元に戻す
            Cursor.Current = Cursors.Default;
            // True only when the download, the parse and every merged line succeeded.
            return functionReturnValue ;
        }
        /// <summary>
        /// データ取り込み
        /// </summary>
        private bool DataSet_Friend_02(ref DataSet dataset, ref int dlcsLength)
        {
            // Downloads, parses and merges the same way as DataSet_Friend_01, using the second set
            // of resource strings, with no timing, and it leaves dlcsLength and nowCount
            // unchanged.
            bool functionReturnValue = true;
            string url = string.Empty;
            int i = 0;
            WebResponse res = null;

            //マウスポインターを変更
            Cursor.Current = Cursors.WaitCursor;
            try
            {

                // The second source's URL and credentials come from their own resource strings
                // with the same key.
                url = m_cr.DecryptString(Properties.Resources.URL2_02, Properties.Resources.PbKey);
                //FTPリクエストデータ作成
                WebRequest req = WebRequest.Create(url);
                //ユーザーとパスワードを指定する
                req.Credentials = new NetworkCredential(m_cr.DecryptString(Properties.Resources.FTPA_02, Properties.Resources.PbKey),
                                               m_cr.DecryptString(Properties.Resources.FTPP_02, Properties.Resources.PbKey));
                //ダウンロードするときはRETRを指定する
                req.Method = "RETR";
                //サーバーからの応答を10秒でタイムアウトさせる
                req.Timeout = 10000;
                //FTPサーバーから応答を取得
                res = req.GetResponse();
                //応答ストリームを取得
                Stream resStrm = res.GetResponseStream();
                //受信バッファ
                byte[] readBytes = new byte[32768];
                //メモリ        
                MemoryStream msTest = new MemoryStream();
                // Same chunked read as the first source: the whole file is collected before the
                // Shift_JIS decode.
                while (true)
                {
                    //ftpサーバーからダウンロード
                    int resSize = resStrm.Read(readBytes, 0, readBytes.Length);
                    if (resSize <= 0)
                        break;
                    msTest.Write(readBytes, 0, resSize);

                }
                string fileText = Encoding.GetEncoding("Shift_JIS").GetString((msTest.ToArray()));
                List<List<string>> dataCsvs = CsvTextToArrayList(fileText);

                for (i = 0; i < dataCsvs.Count; i++)
                {
                    //タイトル行でなければ
                    if (i != 0)
                    {
                        if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                        {
                            DataRow[] dataRows;
                            // Unlike the first source, the date goes into the filter as a quoted
                            // string with single quotes doubled, which the DataTable filter
                            // converts to the column's type for the comparison.
                            string wkStr = "年月日 = '" + dataCsvs[i][0].ToString().Replace("'", "''")
                                            + "' and 催地 = '"
                                            + dataCsvs[i][1].ToString().Replace("'", "''")
                                            + "' and R = '"
                                            + dataCsvs[i][2].ToString().Replace("'", "''") + "'";
                            dataRows = dataset.Tables["T_Friend"].Select(wkStr);

                            // One match is updated and none adds a row, while several matches skip
                            // the line, as in the first source.
                            if (dataRows.Length == 1)
                            {
                                if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                {
                                    DateTime cDtTest;
                                    string wkDt = dataCsvs[i][0].ToString();
                                    if (DateTime.TryParse(wkDt, out cDtTest))
                                        dataRows[0]["年月日"] = cDtTest;
                                }
                                dataRows[0]["催地"] = dataCsvs[i][1].ToString();
                                if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                    dataRows[0]["R"] = int.Parse(dataCsvs[i][2].ToString());
                                dataRows[0]["F00"] = dataCsvs[i][3].ToString();
                                dataRows[0]["F01"] = dataCsvs[i][4].ToString();
                                dataRows[0]["F02"] = dataCsvs[i][5].ToString();
                                dataRows[0]["F03"] = dataCsvs[i][6].ToString();
                                dataRows[0]["F04"] = dataCsvs[i][7].ToString();
                                dataRows[0]["F05"] = dataCsvs[i][8].ToString();
                                dataRows[0]["F06"] = dataCsvs[i][9].ToString();
                                dataRows[0]["F07"] = dataCsvs[i][10].ToString();
                                dataRows[0]["F08"] = dataCsvs[i][11].ToString();
                                dataRows[0]["F09"] = dataCsvs[i][12].ToString();
                                dataRows[0]["F10"] = dataCsvs[i][13].ToString();

                                dataRows[0]["メッセージ"] = dataCsvs[i][14].ToString();
                            }
                            else
                            {
                                if (dataRows.Length <= 0)
                                {
                                    DataRow newRow;
                                    newRow = dataset.Tables["T_Friend"].NewRow();

                                    if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                    {
                                        DateTime cDtTest;
                                        string wkDt = dataCsvs[i][0].ToString();
                                        if (DateTime.TryParse(wkDt, out cDtTest))
                                            newRow["年月日"] = cDtTest;
                                    }
                                    newRow["催地"] = dataCsvs[i][1].ToString();
                                    if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                        newRow["R"] = int.Parse(dataCsvs[i][2].ToString());
                                    newRow["F00"] = dataCsvs[i][3].ToString();
                                    newRow["F01"] = dataCsvs[i][4].ToString();
                                    newRow["F02"] = dataCsvs[i][5].ToString();
                                    newRow["F03"] = dataCsvs[i][6].ToString();
                                    newRow["F04"] = dataCsvs[i][7].ToString();
                                    newRow["F05"] = dataCsvs[i][8].ToString();
                                    newRow["F06"] = dataCsvs[i][9].ToString();
                                    newRow["F07"] = dataCsvs[i][10].ToString();
                                    newRow["F08"] = dataCsvs[i][11].ToString();
                                    newRow["F09"] = dataCsvs[i][12].ToString();
                                    newRow["F10"] = dataCsvs[i][13].ToString();
                                    newRow["メッセージ"] = dataCsvs[i][14].ToString();

                                    dataset.Tables["T_Friend"].Rows.Add(newRow);
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // False hands control to the third source. Rows merged before the failure stay in
                // the dataset.
                functionReturnValue = false;
            }
            finally
            {
                // 応答とそのストリームを閉じる
                if (res != null)
                    res.Close();
            }

            // カーソルを元に戻す
            Cursor.Current = Cursors.Default;
            return functionReturnValue;
        }
        /// <summary>
        /// データ取り込み
        /// </summary>
        private bool DataSet_Friend_03(ref DataSet dataset, ref int dlcsLength)
        {
            // The third and last source, with the same steps as the second. A false return here
            // makes DataSet_Friend return false.
            bool functionReturnValue = true;
            string url = string.Empty;
            int i = 0;
            WebResponse res = null;

            //マウスポインターを変更
            Cursor.Current = Cursors.WaitCursor;
            try
            {

                // The URL and credentials come from the third set of resource strings.
                url = m_cr.DecryptString(Properties.Resources.URL2_03, Properties.Resources.PbKey);
                //FTPリクエストデータ作成
                WebRequest req = WebRequest.Create(url);
                //ユーザーとパスワードを指定する
                req.Credentials = new NetworkCredential(m_cr.DecryptString(Properties.Resources.FTPA_03, Properties.Resources.PbKey),
                                               m_cr.DecryptString(Properties.Resources.FTPP_03, Properties.Resources.PbKey));
                //ダウンロードするときはRETRを指定する
                req.Method = "RETR";
                //サーバーからの応答を10秒でタイムアウトさせる
                req.Timeout = 10000;
                //FTPサーバーから応答を取得
                res = req.GetResponse();
                //応答ストリームを取得
                Stream resStrm = res.GetResponseStream();
                //受信バッファ
                byte[] readBytes = new byte[32768];
                //メモリ        
                MemoryStream msTest = new MemoryStream();
                while (true)
                {
                    //ftpサーバーからダウンロード
                    int resSize = resStrm.Read(readBytes, 0, readBytes.Length);
                    if (resSize <= 0)
                        break;
                    msTest.Write(readBytes, 0, resSize);

                }
                string fileText = Encoding.GetEncoding("Shift_JIS").GetString((msTest.ToArray()));
                List<List<string>> dataCsvs = CsvTextToArrayList(fileText);

                for (i = 0; i < dataCsvs.Count; i++)
                {
                    //タイトル行でなければ
                    if (i != 0)
                    {
                        if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                        {
                            DataRow[] dataRows;
                            // The filter is built the same way as in the second source, with each
                            // value quoted and escaped.
                            string wkStr = "年月日 = '" + dataCsvs[i][0].ToString().Replace("'", "''")
                                            + "' and 催地 = '"
                                            + dataCsvs[i][1].ToString().Replace("'", "''")
                                            + "' and R = '"
                                            + dataCsvs[i][2].ToString().Replace("'", "''") + "'";
                            dataRows = dataset.Tables["T_Friend"].Select(wkStr);

                            // One match is overwritten and none adds a new row. Lines with two or
                            // more matches are left as they are.
                            if (dataRows.Length == 1)
                            {
                                if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                {
                                    DateTime cDtTest;
                                    string wkDt = dataCsvs[i][0].ToString();
                                    if (DateTime.TryParse(wkDt, out cDtTest))
                                        dataRows[0]["年月日"] = cDtTest;
                                }
                                dataRows[0]["催地"] = dataCsvs[i][1].ToString();
                                if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                    dataRows[0]["R"] = int.Parse(dataCsvs[i][2].ToString());
                                dataRows[0]["F00"] = dataCsvs[i][3].ToString();
                                dataRows[0]["F01"] = dataCsvs[i][4].ToString();
                                dataRows[0]["F02"] = dataCsvs[i][5].ToString();
                                dataRows[0]["F03"] = dataCsvs[i][6].ToString();
                                dataRows[0]["F04"] = dataCsvs[i][7].ToString();
                                dataRows[0]["F05"] = dataCsvs[i][8].ToString();
                                dataRows[0]["F06"] = dataCsvs[i][9].ToString();
                                dataRows[0]["F07"] = dataCsvs[i][10].ToString();
                                dataRows[0]["F08"] = dataCsvs[i][11].ToString();
                                dataRows[0]["F09"] = dataCsvs[i][12].ToString();
                                dataRows[0]["F10"] = dataCsvs[i][13].ToString();

                                dataRows[0]["メッセージ"] = dataCsvs[i][14].ToString();
                            }
                            else
                            {
                                if (dataRows.Length <= 0)
                                {
                                    DataRow newRow;
                                    newRow = dataset.Tables["T_Friend"].NewRow();

                                    if (!string.IsNullOrEmpty(dataCsvs[i][0].ToString()))
                                    {
                                        DateTime cDtTest;
                                        string wkDt = dataCsvs[i][0].ToString();
                                        if (DateTime.TryParse(wkDt, out cDtTest))
                                            newRow["年月日"] = cDtTest;
                                    }
                                    newRow["催地"] = dataCsvs[i][1].ToString();
                                    if (!string.IsNullOrEmpty(dataCsvs[i][2].ToString()))
                                        newRow["R"] = int.Parse(dataCsvs[i][2].ToString());
                                    newRow["F00"] = dataCsvs[i][3].ToString();
                                    newRow["F01"] = dataCsvs[i][4].ToString();
                                    newRow["F02"] = dataCsvs[i][5].ToString();
                                    newRow["F03"] = dataCsvs[i][6].ToString();
                                    newRow["F04"] = dataCsvs[i][7].ToString();
                                    newRow["F05"] = dataCsvs[i][8].ToString();
                                    newRow["F06"] = dataCsvs[i][9].ToString();
                                    newRow["F07"] = dataCsvs[i][10].ToString();
                                    newRow["F08"] = dataCsvs[i][11].ToString();
                                    newRow["F09"] = dataCsvs[i][12].ToString();
                                    newRow["F10"] = dataCsvs[i][13].ToString();
                                    newRow["メッセージ"] = dataCsvs[i][14].ToString();

                                    dataset.Tables["T_Friend"].Rows.Add(newRow);
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // Any failure here, parsing included, ends the chain of sources with false.
                functionReturnValue = false;
            }
            finally
            {
                // 応答とそのストリームを閉じる
                if (res != null)
                    res.Close();
            }

            // カーソルを元に戻す
            Cursor.Current = Cursors.Default;
            // The cursor was reset above on both the success and the failure path before this
            // return.
            return functionReturnValue;
        }
        /// <summary>
        /// CSVテキストデータをリストに変換する
        /// </summary>
        private List<List<string>> CsvTextToArrayList(string csvText)
        {
            // Each inner list holds one CSV record's fields in order. The header is the first
            // list, which the callers skip.
            List<List<string>> result = new List<List<string>>();
            try
            {
                // Trimming CR and LF from both ends keeps blank lines at the start or end of the
                // text from turning into records.
                csvText = csvText.Trim(new char[] { '\r', '\n' });

                //行
                Regex reLine = new Regex(@"^.*(?:\n|$)", RegexOptions.Multiline);
                //列
                Regex reColumn = new Regex(@"\s*(""(?:[^""]|"""")*""|[^,]*)\s*,");
                //行の照合処理
                for (Match m = reLine.Match(csvText); m.Success; m = m.NextMatch())
                {
                    //行の値
                    string line = m.Value;
                    //「"」が閉じていなければ次の行と連結する
                    while (CountString(line, "\"") % 2 == 1)
                    {
                        m = m.NextMatch();
                        // If the text ends while a quote is still open, this throws. The catch
                        // then logs the error, shows a message and rethrows, so the source fails.
                        if (!m.Success)
                            throw new ApplicationException("不正なCSV");
                        //改行を復元しつつ、残りの行を取得
                        line += m.Value;
                    }
                    //行末の改行コード削除
                    line = line.TrimEnd(new char[] { '\r', '\n' });
                    //最後はカンマで終わらせる
                    line += ",";
                    //列リストの作成
                    List<string> column = new List<string>();
                    //列の照合処理
                    for (Match m2 = reColumn.Match(line); m2.Success; m2 = m2.NextMatch())
                    {
                        //列の値
                        string val = m2.Groups[1].Value;
                        //前後の空白を削除しておく
                        val = val.Trim();
                        //「"」で始まり、「"」で終わるなら
                        if (val.StartsWith("\"") && val.EndsWith("\""))
                        {
                            //前後の「"」を取る
                            val = val.Substring(1, val.Length - 2);
                            //「""」→「"」
                            val = val.Replace("\"\"", "\"");
                        }
                        // Each match is optional spaces, then either a quoted field with doubled
                        // quotes or text without commas, then a comma. For example, 1, "x,""y"""
                        // ,z with the added comma gives 1, x,"y" and z.
                        column.Add(val);
                    }
                    // Every physical or joined line adds a record, so a line of only commas
                    // becomes a list of empty strings.
                    result.Add(column);
                }
            }
            catch (Exception e)
            {
                // カーソルを元に戻す
                Cursor.Current = Cursors.Default;
                // ログファイル出力クラスの初期化
                using (LogWriter logwr = new LogWriter())
                {
                    //ログファイルにデイバグ情報を出力
                    logwr.WriteLogFileSysError(string.Format("M1kk_M2cu.cs:[CsvTextToArrayList関数]{0}{1}",
                                                             System.Environment.NewLine, e.ToString()));
                }                
                // After the message the exception is rethrown, so a partial result is never
                // taken as the whole file.
                MessageBox.Show(e.Message);
                throw;
            }
            //全体
            return result;
        }
        /// <summary>
        /// 文字列の出現回数のカウント
        /// </summary>
        /// <param name="strInput">対象文字列</param>
        /// <param name="strFind">検索文字列</param>
        /// <returns>出現回数</returns>
        private int CountString(string strInput, string strFind)
        {
            // Counts occurrences by restarting the search one character past each hit. For
            // example, a"b""c contains 3 quotes, which is odd, so the caller joins the next line.
            int result = 0;
            for (int intIndex= strInput.IndexOf(strFind); intIndex > -1;intIndex =strInput.IndexOf(strFind, (intIndex) + 1))
            {
                result++;
            }
            return result;
        }
        #endregion
    }
}
