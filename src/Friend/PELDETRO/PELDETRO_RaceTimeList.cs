/*
 * Reads real-time odds records for one race from the JV-Link ActiveX control and stores the O1
 * records (単勝 and 複勝 odds per horse) in T_速報オッズ単複 through an OLE DB connection, writing progress
 * to a RichTextBox. RaceStart opens the stream with JVRTOpen and splits the race key into the six
 * string properties. JV_RaceTimeLsitReading then loops over JVRead and passes each O1 record to
 * SB06_OddsTanFukuwakuUpdate, and JV_RaceTimeLsitClosing closes the stream. The update method
 * parses those properties for its duplicate check, so they must be set first. Connection, RTDData
 * and TblAllKeibajyo are supplied by the caller before any call.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Threading;

using System.IO;


using AxJVDTLabLib;
using Friend.JVData;

namespace Friend.PELDETRO
{
    public class PELDETRO_RaceTimeList:IDisposable
    {
        #region コンストラクタ
        /// <summary>
        /// Stores the control and the connection without opening either; RTDData is not set here
        /// and must be assigned before any method that logs.
        /// </summary>
        public PELDETRO_RaceTimeList(AxJVLink axJVLink,OleDbConnection cn)
        {
            _axJVLink = axJVLink;
            Connection = cn;
            // Starts as an empty table with no columns; the venue-name lookups in
            // SB06_OddsTanFukuwakuUpdate read 場コード and 競馬場名 from it, so callers replace it through
            // TblAllKeibajyo.
            m_tblAllKeibajyo = new DataTable();
        }
        #endregion

        #region プロパティ

        public string KaisaiNen
        {
            get { return _strKaisaiNen; }
            set { _strKaisaiNen = value; }
        }

        public string KaisaiGappi
        {
            get { return _strKaisaiGappi; }
            set { _strKaisaiGappi = value; }
        }

        public string RaceStageNo
        {
            get { return _strRaceStageNo; }
            set { _strRaceStageNo = value; }
        }

        public string RaceKai
        {
            get { return _strRaceKai; }
            set { _strRaceKai = value; }
        }

        public string RaceHiMe
        {
            get { return _strRaceHiMe; }
            set { _strRaceHiMe = value; }
        }

        public string RaceNo
        {
            get { return _strRaceNo; }
            set { _strRaceNo = value; }
        }

        #endregion

        #region 変数

        /// <summary>
        /// Passed as the data spec to every JVRTOpen call; the race-specific part goes in the key
        /// argument instead.
        /// </summary>
        const string conStrDataSpec = "0B41";

        private string FileTimeStamp = string.Empty;
        private string _strKaisaiNen = string.Empty;
        private string _strKaisaiGappi = string.Empty;
        private string _strRaceStageNo = string.Empty;
        private string _strRaceKai = string.Empty;
        private string _strRaceHiMe = string.Empty;
        private string _strRaceNo = string.Empty;
        private AxJVLink _axJVLink;
        private RichTextBox _rtbData;

        #endregion

        #region メソッド

        /*****************************************************/
        /* 時系列オッズ情報を蓄積するのメイン処理            */
        /*****************************************************/
        public OleDbConnection Connection
        {
            get { return _mdbCon; }
            set { _mdbCon = value; }
        }

        /// <summary>
        /// Every status and error line is appended here, including from the catch blocks, so it
        /// must be set before GetRacesTimeList or RaceStart is called.
        /// </summary>
        public RichTextBox RTDData
        {
            get { return _rtbData; }
            set { _rtbData = value; }
        }

        /// <summary>
        /// Set to true when saving a record throws; nothing in this class sets it back to false, so
        /// one failure stays visible after later races succeed.
        /// </summary>
        public bool UpdateErrorFlag
        {
            get { return _bUpdateError; }
            set { _bUpdateError = value; }
        }

        OleDbConnection _mdbCon;

        bool _bUpdateError;

        /// <summary>
        /// Returns RaceStart's result, and any exception that escapes it is written to RTDData and
        /// reported as false.
        /// </summary>
        public bool GetRacesTimeList(string strRace, int iRace)
        {
            try
            {
                if ((RaceStart(strRace, iRace) == false))
                {
                    return false;
                }
                return true;
            }
            catch (Exception e)
            {
                RTDData.AppendText(e.ToString());
                return false;
            }
        }

        /// <summary>
        /// strRace must have at least 14 characters, because characters 0 to 13 are sliced into
        /// year, month-day, venue code, kai and day; i becomes the two-digit race number.
        /// </summary>
        public bool RaceStart(string strRace, int i)
        {
            int ret = 0;
            string dataspec = string.Empty;
            string strerr = string.Empty;
            try
            {
                // Formats the race number with two digits, e.g. i = 5 gives "05" and i = 11 gives
                // "11"; the JVRTOpen key is the first 10 characters of strRace followed by this,
                // so a 14-character strRace with i = 5 yields a 12-character key.
                dataspec = string.Format("{0:00}", i);
                //JVRTOpenにより時系列オッズ情報を取得する
                ret = _axJVLink.JVRTOpen(conStrDataSpec, strRace.Substring(0, 10) + dataspec);
                // On a nonzero return the stream is still closed, and the close message is
                // appended to the error line.
                if (ret != 0)
                {
                    strerr = "JVRTOpenエラー。RC=" + ret.ToString() + "\r\n";
                    strerr += this.JV_RaceTimeLsitClosing();
                    RTDData.AppendText(strerr);
                    return false;
                }
                else
                {
                    // These properties are parsed by SB06_OddsTanFukuwakuUpdate for its duplicate
                    // query, so they must be set before reading starts; RaceNo comes from i, not
                    // from strRace.
                    this.KaisaiNen = strRace.Substring(0, 4);
                    this.KaisaiGappi = strRace.Substring(4, 4);
                    this.RaceStageNo = strRace.Substring(8, 2);
                    this.RaceKai = strRace.Substring(10, 2);
                    this.RaceHiMe = strRace.Substring(12, 2);
                    this.RaceNo = dataspec;

                    JV_RaceTimeLsitReading();

                    // The status string from closing is not used on this path, and true is
                    // returned once reading returns.
                    JV_RaceTimeLsitClosing();

                    return true;
                }
            }
            catch (Exception e)
            {
                RTDData.AppendText(e.ToString());
                return false;
            }
        }

        /*****************************************************/
        /* 時系列オッズ情報を蓄積する                          */
        /*****************************************************/

        private void JV_RaceTimeLsitReading()
        {
            string strbf = string.Empty;
            int isize = 0;
            string fn = string.Empty;
            int count = 0;
            int ret = 0;
            isize = 963;
            try
            {
                // Keeps calling JVRead until it returns 0 or a negative code other than -1 and -3,
                // which are the two codes that continue the loop.
                while (true)
                {
                    // Lets the form process pending messages on each pass, because this loop runs
                    // on the calling thread.
                    Application.DoEvents();
                    // A positive return means strbf holds one record; fn receives the current file
                    // name.
                    ret = _axJVLink.JVRead(out strbf, out isize, out fn);
                    if (ret > 0)
                    {
                        string spec;

                        this.FileTimeStamp = _axJVLink.m_CurrentFileTimeStamp;

                        // The first two characters give the record type; only "O1" is parsed and
                        // saved, and every other type is skipped with JVSkip.
                        spec = strbf.Substring(0, 2);

                        #region 時系列オッズ（単複 融合）
                        if (spec == "O1")
                        {
                            JVLink_Stluct.JV_O1_ODDS_TANFUKUWAKU JVOdds = default(JVLink_Stluct.JV_O1_ODDS_TANFUKUWAKU);
                            JVLink_Stluct.SetData_O1(strbf, ref JVOdds);

                            SB06_OddsTanFukuwakuUpdate(JVOdds);
                        }
                        #endregion
                        else
                        {
                            _axJVLink.JVSkip();
                        }
                        // count is raised both for records and for file changes, and is shown only
                        // in the -1 message.
                        count++;
                    }
                    else if (ret == -1)
                    {
                        // -1 marks a change of file, so the file name is logged and reading
                        // continues.
                        RTDData.AppendText("\r\n" + fn + "\r\n");
                        RTDData.AppendText("JVRead File :" + ret + "\r\n");
                        count++;
                        RTDData.AppendText("データ読込み中．．．(" + count + "/" + count + ")");
                        RTDData.ScrollToCaret();
                    }
                    else if (ret == -3)
                    {
                        RTDData.AppendText("ダウンロード中...\r\n");
                        RTDData.ScrollToCaret();
                        // -3 means the data is still downloading; the loop waits 3000 ms and then
                        // calls JVRead again.
                        Thread.Sleep(3000); 
                    }
                    else
                    {
                        // Reached on 0, meaning all data was read, or on any other negative code;
                        // the checks below report which.
                        break;
                    }
                }
                if (ret == 0) //JVRead 読込済み
                {
                    RTDData.AppendText("JVRead EndOfFile :" + ret + "\r\n");
                    RTDData.ScrollToCaret();
                }
                else if (ret < 0)
                {
                    RTDData.AppendText("JVReadエラー:" + ret + "\r\n");
                    RTDData.ScrollToCaret();
                }
                else //"JVReadエラー:判断できないエラーを検出
                {
                    RTDData.AppendText("JVReadエラー:判断できないエラーを検出" + "\r\n");
                    RTDData.ScrollToCaret();
                }
            }
            catch (Exception e)
            {
                // An exception from SetData_O1 or from the parsing at the start of
                // SB06_OddsTanFukuwakuUpdate ends the whole loop, so later records of this race
                // are not read.
                RTDData.AppendText(e.ToString() + "\r\n");
                RTDData.ScrollToCaret();
            }
            finally
            {
                RTDData.AppendText("正常終了" + "\r\n");
                RTDData.ScrollToCaret();
            }//finally
        }//Function

        /*****************************************************/
        /* 基本的な終了処理                                  */
        /*****************************************************/
        private string JV_RaceTimeLsitClosing()
        {
            // Returns a status line instead of logging it, so the caller decides whether to show
            // it.
            int ret = 0;
            ret = _axJVLink.JVClose();
            if (ret != 0)
            {
                return "JVCloseエラー:" + ret + "\r\n";
            }
            return "正常終了しました" + "\r\n";
        }

        /*****************************************************/
        /* 時系列オッズ情報（単複）更新                        */
        /*****************************************************/
        private bool SB06_OddsTanFukuwakuUpdate(JVLink_Stluct.JV_O1_ODDS_TANFUKUWAKU RACE_O1)
        {
            // Returns true when an exception was caught while saving; the reading loop ignores the
            // result, so failures show through UpdateErrorFlag and the log.
            bool isError = false;
            //発表月日時分
            string key = RACE_O1.HappyoTime.Month + RACE_O1.HappyoTime.Day + RACE_O1.HappyoTime.Hour + RACE_O1.HappyoTime.Minute;
            // These parses run before the try block, so a non-numeric property throws out to the
            // catch in JV_RaceTimeLsitReading without setting UpdateErrorFlag; RaceStageNo is not
            // parsed and is compared as text.
            int iKaisaiNen = int.Parse(KaisaiNen);
            int iKaisaiGappi = int.Parse(KaisaiGappi);
            int iRaceKai = int.Parse(RaceKai);
            int iRaceHiMe = int.Parse(RaceHiMe);
            int iRaceNo = int.Parse(RaceNo);
            //WHERE句
            string WhereSql = "SELECT * FROM T_速報オッズ単複 where 開催年 = ? and 開催月日 = ?"
                                        + " and 競馬場コード = ? and 開催回 = ? and 開催日目 = ?"
                                        + " and レース番号 = ? and 発表月日時分 = ?";

            try
            {

                OleDbDataAdapter da = new OleDbDataAdapter();
                DataSet ds = new DataSet();
                // OLE DB binds the ? placeholders by position, so the AddWithValue calls must stay
                // in the same order as the ? marks in WhereSql; the parameter names play no part
                // in matching.
                OleDbCommand myOleDbCommand = new OleDbCommand(WhereSql, Connection);
                myOleDbCommand.Parameters.AddWithValue("@開催年", iKaisaiNen);
                myOleDbCommand.Parameters.AddWithValue("@開催月日", iKaisaiGappi);
                myOleDbCommand.Parameters.AddWithValue("@競馬場コード", RaceStageNo);
                myOleDbCommand.Parameters.AddWithValue("@開催回", iRaceKai);
                myOleDbCommand.Parameters.AddWithValue("@開催日目", iRaceHiMe);
                myOleDbCommand.Parameters.AddWithValue("@レース番号", iRaceNo);
                // key is the announcement month, day, hour and minute; together with the race
                // fields it identifies one odds snapshot, which is what the duplicate check relies
                // on.
                myOleDbCommand.Parameters.AddWithValue("@発表月日時分", key);
                da.SelectCommand = myOleDbCommand;
                da.Fill(ds, "T_速報オッズ単複");
                // Derives the INSERT command that da.Update uses from the select command, so it
                // must be created before Update is called.
                OleDbCommandBuilder ocb = new OleDbCommandBuilder(da);

                DataRow[] dr = ds.Tables["T_速報オッズ単複"].Select();
                int i = 0;

                string createYMD = string.Empty;
                createYMD = RACE_O1.head.MakeDate.Year + RACE_O1.head.MakeDate.Month + RACE_O1.head.MakeDate.Day;

                //重複データは追加しない
                if (dr.Length > 0)
                {
                    // Any row found means this snapshot was already stored; then nothing is
                    // inserted and only the count of existing rows is logged.
                    int iCount = dr.Length;
                    string KeibaName = string.Empty;
                    string WhereText = string.Format("場コード = '{0}'", RACE_O1.id.JyoCD);
                    DataRow[] dtRowBasic = m_tblAllKeibajyo.Select(WhereText);
                    if (dtRowBasic.Length != 0)
                    {
                        KeibaName = dtRowBasic[0]["競馬場名"].ToString();
                    }
                    // The message cuts key into four two-character pieces, so key must be at least
                    // 8 characters or Substring throws into the catch below.
                    RTDData.AppendText(System.Environment.NewLine +
                                      "競馬場=[" + KeibaName + "]" +
                                      "レース番号=[" + RACE_O1.id.RaceNum + "]" +
                                      "発表月日時分=[" + key.Substring(0, 2) + "月" + key.Substring(2, 2) + "日" + key.Substring(4, 2) + "時" + key.Substring(6, 2) + "分]" + "データ" +
                                       iCount +
                                      "件は既に取得済み");
                    RTDData.ScrollToCaret();
                }
                else
                {
                    DataTable dt = ds.Tables["T_速報オッズ単複"];
                    // Adds one row per horse slot, at most 27, and stops at the first slot whose
                    // 馬番 is blank; i ends as the number of rows added, e.g. 16 filled slots
                    // followed by a blank one give i = 16.
                    for (; i < 27; i++)
                    {
                        DataRow row = dt.NewRow();
                        if (row != null)
                        {
                            if (string.IsNullOrEmpty(RACE_O1.OddsTansyoInfo[i].Umaban.Trim()))
                            {
                                break;
                            }

                            // The race fields written here come from the record itself, while the
                            // duplicate query used the properties parsed from strRace.
                            row["データ作成年月日"] = createYMD;
                            row["データ区分"] = RACE_O1.head.DataKubun;
                            row["開催年"] = RACE_O1.id.Year;
                            row["開催月日"] = RACE_O1.id.MonthDay;
                            row["競馬場コード"] = RACE_O1.id.JyoCD;
                            row["開催回"] = RACE_O1.id.Kaiji;
                            row["開催日目"] = RACE_O1.id.Nichiji;
                            row["レース番号"] = RACE_O1.id.RaceNum;
                            if (!string.IsNullOrEmpty(RACE_O1.OddsTansyoInfo[i].Umaban))
                            {
                                row["馬番"] = int.Parse(RACE_O1.OddsTansyoInfo[i].Umaban);
                            }
                            row["発表月日時分"] = key;
                            // Optional fields are written only when non-empty; otherwise the
                            // column keeps the value NewRow gave it.
                            if (!string.IsNullOrEmpty(RACE_O1.TorokuTosu))
                            {
                                row["登録頭数"] = RACE_O1.TorokuTosu;
                            }

                            if (!string.IsNullOrEmpty(RACE_O1.SyussoTosu))
                            {
                                row["出走頭数"] = RACE_O1.SyussoTosu;
                            }

                            if (!string.IsNullOrEmpty(RACE_O1.TansyoFlag))
                            {
                                row["発売フラグ_単勝"] = RACE_O1.TansyoFlag;
                            }
                            row["単勝オッズ"] = RACE_O1.OddsTansyoInfo[i].Odds;
                            row["単勝人気順"] = RACE_O1.OddsTansyoInfo[i].Ninki;
                            row["単勝票数合計"] = RACE_O1.TotalHyosuTansyo;

                            if (!string.IsNullOrEmpty(RACE_O1.FukusyoFlag))
                            {
                                row["発売フラグ_複勝"] = RACE_O1.FukusyoFlag;
                            }
                            if (!string.IsNullOrEmpty(RACE_O1.FukuChakuBaraiKey))
                            {
                                row["複勝着払キー"] = RACE_O1.FukuChakuBaraiKey;
                            }
                            // 複勝 data is read from OddsFukusyoInfo at the same index i, so the two
                            // arrays are paired by slot position.
                            row["複勝最低オッズ"] = RACE_O1.OddsFukusyoInfo[i].OddsLow;
                            row["複勝最高オッズ"] = RACE_O1.OddsFukusyoInfo[i].OddsHigh;
                            row["複勝人気順"] = RACE_O1.OddsFukusyoInfo[i].Ninki;
                            row["複勝票数合計"] = RACE_O1.TotalHyosuFukusyo;

                            dt.Rows.Add(row);
                        }
                    }
                    // Sends all added rows in one call through the builder's INSERT command; if it
                    // throws, the catch below logs the message and no completion line is written.
                    da.Update(ds, "T_速報オッズ単複");
                    string KeibaName = string.Empty;
                    string WhereText = string.Format("場コード = '{0}'", RACE_O1.id.JyoCD);
                    DataRow[] dtRowBasic = m_tblAllKeibajyo.Select(WhereText);
                    if (dtRowBasic.Length != 0)
                    {
                        KeibaName = dtRowBasic[0]["競馬場名"].ToString();
                    }
                    RTDData.AppendText(System.Environment.NewLine +
                                        "競馬場=[" + KeibaName + "]" +
                                         "レース番号=[" + RACE_O1.id.RaceNum + "]" +
                                         "発表月日時分=[" + key.Substring(0, 2) + "月" + key.Substring(2, 2) + "日" + key.Substring(4, 2) + "時" + key.Substring(6, 2) + "分]" + "更新完了。" +
                                         i + "件のレコードを追加");
                    RTDData.ScrollToCaret();
                }
            }
            catch (Exception ex)
            {
                // Only the exception message is logged here, while the other catch blocks write
                // the full exception text.
                this.RTDData.AppendText(ex.Message);
                this.UpdateErrorFlag = true;
                isError = true;
            }
            return isError;
        }

        #endregion

        /// <summary>
        /// Venue lookup used only for the log messages; the table must contain 場コード and 競馬場名
        /// columns.
        /// </summary>
        public DataTable TblAllKeibajyo
        {
            get { return m_tblAllKeibajyo; }
            set { m_tblAllKeibajyo = value; }
        }
        private DataTable m_tblAllKeibajyo;

        #region IDisposable メンバ

        /// <summary>
        /// Both Dispose methods are empty, so disposing closes neither the JV-Link stream nor the
        /// connection; a using statement calls this explicit interface version.
        /// </summary>
        void IDisposable.Dispose()
        {
        }

        public void Dispose()
        {
        }

        #endregion
    }
}
