/*
 * Records which meeting-and-race pairs the user fetched, and when, in one table shared by all
 * callers. AddData pairs the first 10 characters of each selected meeting key with each checked
 * race number, then restamps the matching row or adds a new one.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace Friend.Common
{
    /// <summary>
    /// 取得済みレース（JVデータ取得画面でダウンロードした開催×レース番号と取得日時）
    /// </summary>
    public static class ClickedDLedRaces
    {
        /// <summary>
        /// Static, so there is one table for the life of the program; it starts with no rows.
        /// </summary>
        public static DataTable m_table = CreateTable();

        private static DataTable CreateTable()
        {
            DataTable table = new DataTable("ClickedDLedRaces");
            table.Columns.Add("レース年月日", typeof(string));
            table.Columns.Add("レース番号", typeof(string));
            table.Columns.Add("取得年月日時分秒", typeof(DateTime));
            return table;
        }

        /// <summary>
        /// 選択した開催（キーの先頭10文字：年月日＋場コード）× チェックしたレース番号を取得日時とともに記録する
        /// </summary>
        public static void AddData(Dictionary<int, string> dictionaryRace, List<int> keyList, CheckedListBox racesNo)
        {
            // Read once per call, so every row this call touches gets the same stamp.
            DateTime now = DateTime.Now;
            foreach (int iIndex in keyList)
            {
                // Keys missing from the dictionary are skipped silently.
                if (!dictionaryRace.ContainsKey(iIndex))
                {
                    continue;
                }
                string strRaceYMD = dictionaryRace[iIndex].Substring(0, 10);
                foreach (object item in racesNo.CheckedItems)
                {
                    // Zero-padding makes the select below match earlier rows, so an item shown as
                    // 5 becomes "05". An item that is not an integer makes int.Parse throw.
                    string strRaceNumber = string.Format("{0:00}", int.Parse(item.ToString()));
                    DataRow[] rows = m_table.Select("レース年月日 = '" + strRaceYMD + "' and レース番号 = '" + strRaceNumber + "'");
                    if (rows.Length > 0)
                    {
                        rows[0]["取得年月日時分秒"] = now;
                    }
                    else
                    {
                        m_table.Rows.Add(strRaceYMD, strRaceNumber, now);
                    }
                }
            }
        }
    }
}
