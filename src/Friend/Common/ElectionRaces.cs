/*
 * Keeps the race result table T02_ER in static members that every caller shares. SetDBData loads
 * the table through an OleDb adapter and attaches a command builder to it.
 * CheckData_Nothing2DataSet adds a row to that in-memory table from a CSV row, overwrites the row,
 * or hands back the stored one. SetUpdate marks old rows as deleted and writes all pending changes
 * back through the same adapter. SetDBData must run first, because the other two methods use the
 * table and adapter it creates, and nothing added or edited in memory reaches the database until
 * SetUpdate runs.
 */
#region
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;
#endregion

namespace Friend.Common
{
    public static class ElectionRaces
    {
        /// <summary>
        /// The DataSet that owns the table. It is replaced on every SetDBData call, so any unsaved
        /// changes in the previous one are dropped.
        /// </summary>
        public static System.Data.DataSet m_dsRace = null;
        /// <summary>
        /// Built from the SELECT in SetDBData. SetUpdate calls its Update to send inserts, edits
        /// and deletes to T02_ER.
        /// </summary>
        public static System.Data.OleDb.OleDbDataAdapter m_dA_Race = null;
        /// <summary>
        /// Creating it against the adapter lets the adapter generate insert, update and delete
        /// commands from the SELECT. Without it, Update would have no command for changed rows.
        /// </summary>
        public static System.Data.OleDb.OleDbCommandBuilder m_cmdBuilderRace = null;
        /// <summary>
        /// Points at the T02_ER table inside m_dsRace, so lookups and new rows in
        /// CheckData_Nothing2DataSet work on the same rows that SetUpdate saves.
        /// </summary>
        public static DataTable m_table;

        /// <summary>
        /// データベースの設定
        /// </summary>
        /// <param name="cn"></param>
        /// <returns></returns>
        public static bool SetDBData( OleDbConnection cn)
        {
            string sSql = string.Empty;

            // Any failure while loading shows the message and returns false, and the static
            // members may then be only partly set.
            try
            {
                #region "出目データベース"
                m_dsRace = new System.Data.DataSet();
                sSql = "SELECT" +
                             " ID, レース年月日, レース番号, 選出年月日時分秒," +
                             " F00, F01, F02, F03, F04," +
                             " F05, F06, F07, F08, F09, F10," +
                             " メッセージ" +
                        " FROM T02_ER";
                m_dA_Race = new System.Data.OleDb.OleDbDataAdapter(sSql, cn);
                // Fill creates the table under the name T02_ER, and the assignment below reads it
                // back by that same name.
                m_dA_Race.Fill(m_dsRace, "T02_ER");
                m_cmdBuilderRace = new System.Data.OleDb.OleDbCommandBuilder(m_dA_Race);
                m_table = m_dsRace.Tables["T02_ER"];
                #endregion
                return true;
            }
            catch(Exception ex)
            {
                MessageBox.Show(ex.Message);
                return false;
            }
        }
        /// <summary>
        /// 各Tableの更新
        /// </summary>
        /// <returns>取得成功の場合True、それ以外がFalse</returns>
        public static bool SetUpdate()
        {
            DataRow[] dataRows;
            int i;
            DateTime dateTest;
            string wkStr;
            bool blnRtn;

            
            try
            {
                #region "出目データ"
                // Copies the rows into an array first, so calling Delete inside the loop does not
                // disturb the iteration.
                dataRows = m_dsRace.Tables[0].Select();
                for (i = 0; i < dataRows.Length; i++)
                {
                    wkStr = dataRows[i]["選出年月日時分秒"].ToString();
                    if (DateTime.TryParse(wkStr, out dateTest))
                    {
                        // A row is deleted when its selection time is four days or more before
                        // now. For example, at 10:00 a row stamped four days earlier at 10:00 or
                        // before is removed. Rows whose stamp does not parse are kept.
                        if (dateTest <= DateTime.Now.AddDays(-4))
                        {
                            if (dataRows[i].RowState != DataRowState.Deleted)
                            {
                                dataRows[i].Delete();
                            }
                        }
                    }
                }
                // Sends these deletions together with every pending row added or changed by
                // CheckData_Nothing2DataSet. On any error the message is shown and false is
                // returned.
                m_dA_Race.Update(m_dsRace, "T02_ER");
                #endregion

                blnRtn = true;
            }
            catch(Exception ex)
            {
                MessageBox.Show (ex.Message);
                blnRtn = false;
            }
            
            return blnRtn;
        }
        
        /// <summary>
        /// 取得した出目データチェック、データベース取込
        /// </summary>
        /// <param name="strElectionRaces">レース年月日と出目</param>
        /// <param name="rowCSV">CSVデータ情報</param>
        /// <param name="ElectionRow">ElectionRow</param>
        /// <returns>
        /// 0=完全新規
        /// 1=差分取込
        /// 9=処理中止
        /// -1 取得した日時のフォーマットがおかしい
        /// </returns>
        public static int CheckData_Nothing2DataSet(string strElectionRaces, DataRow rowCSV, ref DataRow ElectionRow)
        {
            int functionReturnValue = 0;

            // Strips the year, month and day characters, spaces, brackets and the full-width R.
            // For example, a stripped value "123456789011" gives strRaceYMD "1234567890" (the
            // first 8 characters plus the two before the last two) and strRaceNumber "11". A
            // stripped string shorter than 8 characters makes Substring throw.
            string wkStr=strElectionRaces;
            wkStr = wkStr.Replace("年", "");
            wkStr = wkStr.Replace("月", "");
            wkStr = wkStr.Replace("日", "");
            wkStr = wkStr.Replace(" ", "");
            wkStr = wkStr.Replace("[", "");
            wkStr = wkStr.Replace("]", "");
            wkStr = wkStr.Replace("Ｒ", "");
            string strRaceYMD = wkStr.Substring(0, 8) + wkStr.Substring(wkStr.Length - 4, 2);
            string strRaceNumber = wkStr.Substring(wkStr.Length-2, 2);
            string strWhere=string.Empty;

            DataRow[] rowsKisei;
            DataRow rowNew;
            DataRow[] rowsDLed;
            DateTime dateKiseiD, dateKiseiD_DownLoadDate;

            // Doubling single quotes keeps each value inside its quoted literal in the DataTable
            // filter.
            strWhere = "レース年月日= '" + strRaceYMD.Replace("'", "''") + "' "
                     + "and レース番号 = '" + strRaceNumber.Replace("'", "''") + "'";

            rowsKisei = m_table.Select(strWhere);
            //処理中の全データより対象のデータを取得
            if (rowsKisei.Length == 0)
            {
                // When no row has this race's key, a new row is filled from the CSV row, stamped
                // with the current time and added to the table. The method then returns 0 and
                // leaves ElectionRow untouched.
                rowNew = m_table.NewRow();
                rowNew["レース年月日"] = strRaceYMD;
                rowNew["レース番号"] = strRaceNumber;
                rowNew["選出年月日時分秒"] = DateTime.Now;

                rowNew["F00"] = rowCSV["F00"].ToString();
                rowNew["F01"] = rowCSV["F01"].ToString();
                rowNew["F02"] = rowCSV["F02"].ToString();
                rowNew["F03"] = rowCSV["F03"].ToString();
                rowNew["F04"] = rowCSV["F04"].ToString();
                rowNew["F05"] = rowCSV["F05"].ToString();
                rowNew["F06"] = rowCSV["F06"].ToString();
                rowNew["F07"] = rowCSV["F07"].ToString();
                rowNew["F08"] = rowCSV["F08"].ToString();
                rowNew["F09"] = rowCSV["F09"].ToString();
                rowNew["F10"] = rowCSV["F10"].ToString();
                rowNew["メッセージ"] = rowCSV["メッセージ"].ToString();

                m_table.Rows.Add(rowNew);

                functionReturnValue = 0;
            }
            else
            {
                //処理中の出目が存在している場合
                //取得済みデータの選出年月日時分秒より取得した出目のレース年月日とレース番号の選出年月日時分秒が
                //新しい場合は取込開始
                rowsDLed = ClickedDLedRaces.m_table.Select(strWhere);
                // If ClickedDLedRaces has no row with the same key, nothing changes and the method
                // returns 0.
                if (rowsDLed.Length > 0)
                {
                    // 取得年月日
                    if (DateTime.TryParse(rowsDLed[0]["取得年月日時分秒"].ToString(), out dateKiseiD_DownLoadDate) == false)
                    {
                        // The method returns -1 when either timestamp fails to parse, and the
                        // stored row stays as it was.
                        functionReturnValue = -1;
                    }
                    // 既に処理中のデータが新規取得か差分かに関わる
                    else if (DateTime.TryParse(rowsKisei[0]["選出年月日時分秒"].ToString(), out dateKiseiD) == false)
                    {
                        functionReturnValue = -1;
                    }
                    //取得済みデータの選出年月日時分秒より取得した出目のレース年月日とレース番号の選出年月日時分秒が
                    //新しい場合は取込開始
                    else if (dateKiseiD_DownLoadDate >= dateKiseiD)
                    {
                        // Runs when the download time is the same as or later than the stored
                        // selection time. The row is overwritten and restamped with the current
                        // time, so a repeat call with the same download time finds the stored time
                        // newer and takes the else branch.
                        rowsKisei[0]["レース年月日"] = strRaceYMD;
                        rowsKisei[0]["レース番号"] = strRaceNumber;
                        rowsKisei[0]["選出年月日時分秒"] = DateTime.Now;

                        rowsKisei[0]["F00"] = rowCSV["F00"].ToString();
                        rowsKisei[0]["F01"] = rowCSV["F01"].ToString();
                        rowsKisei[0]["F02"] = rowCSV["F02"].ToString();
                        rowsKisei[0]["F03"] = rowCSV["F03"].ToString();
                        rowsKisei[0]["F04"] = rowCSV["F04"].ToString();
                        rowsKisei[0]["F05"] = rowCSV["F05"].ToString();
                        rowsKisei[0]["F06"] = rowCSV["F06"].ToString();
                        rowsKisei[0]["F07"] = rowCSV["F07"].ToString();
                        rowsKisei[0]["F08"] = rowCSV["F08"].ToString();
                        rowsKisei[0]["F09"] = rowCSV["F09"].ToString();
                        rowsKisei[0]["F10"] = rowCSV["F10"].ToString();
                        rowsKisei[0]["メッセージ"] = rowCSV["メッセージ"].ToString();

                        functionReturnValue = 1;
                    }
                    else
                    {
                        //差分更新無し
                        ElectionRow = rowsKisei[0];
                        // ElectionRow is set only in this branch, which hands the caller the
                        // stored row unchanged.
                        functionReturnValue = ConstantDefine.USE_EXISTING_ROW;
                    }
                }
            }
            return functionReturnValue;
        }

    }
}
