/*
 * Reads the meeting schedule through a connection the caller supplies and fills controls from it.
 * GetSchedule lists each meeting day in a ListBox. RefreshTreeView rebuilds a tree with one day as
 * the root, its venues under it and twelve race nodes under each venue. Both methods catch any
 * exception, append it to SysError.log through LogWriter and return false, so callers learn of
 * failure only from the return value.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using fenroza.Common;

namespace Friend.ECRACE
{
    /// <summary>
    /// 開催日リストと開催地・レース番号ツリーの作成
    /// </summary>
    public class RaceCommon
    {
        /// <summary>
        /// Neither opened nor closed by this class.
        /// </summary>
        private OleDbConnection m_cn;

        public RaceCommon(OleDbConnection cn)
        {
            m_cn = cn;
        }

        /// <summary>
        /// T25_開催スケジュールの開催日（データ区分が0以外）を「yyyy年 MM月 dd日」で列挙する
        /// </summary>
        public bool GetSchedule(ListBox listBox)
        {
            try
            {
                DataSet ds = new DataSet();
                OleDbDataAdapter da = new OleDbDataAdapter("SELECT DISTINCT 開催年, 開催月日 FROM T25_開催スケジュール"
                    + " WHERE データ区分 <> '0' ORDER BY 開催年, 開催月日", m_cn);
                da.Fill(ds, "T25");

                listBox.Items.Clear();
                foreach (DataRow row in ds.Tables["T25"].Rows)
                {
                    // Padding to four digits keeps the Substring offsets valid when the value has
                    // fewer digits: 105 becomes "0105", shown as 01月 05日.
                    string strMonthDay = string.Format("{0:0000}", int.Parse(row["開催月日"].ToString()));
                    listBox.Items.Add(row["開催年"].ToString() + "年 " + strMonthDay.Substring(0, 2) + "月 " + strMonthDay.Substring(2, 2) + "日");
                }
                return true;
            }
            catch (Exception ex)
            {
                using (LogWriter lw = new LogWriter())
                {
                    lw.WriteLogFileSysError("RaceCommon.cs:[GetSchedule関数]" + Environment.NewLine + ex.ToString());
                }
                return false;
            }
        }

        /// <summary>
        /// 開催日（yyyyMMdd）の開催地を「競馬場名[場コード]」で、その下に 01Ｒ～12Ｒ を並べる
        /// </summary>
        public bool RefreshTreeView(string strYMD, string strDayText, TreeView treeView, string strMode)
        {
            try
            {
                DataSet ds = new DataSet();
                OleDbDataAdapter da = new OleDbDataAdapter("SELECT DISTINCT T25_開催スケジュール.競馬場コード, T_競馬場コード.競馬場名"
                    + " FROM T25_開催スケジュール LEFT JOIN T_競馬場コード ON T25_開催スケジュール.競馬場コード = T_競馬場コード.場コード"
                    + " WHERE 開催年 = ? AND 開催月日 = ? AND データ区分 <> '0' ORDER BY T25_開催スケジュール.競馬場コード", m_cn);
                // strYMD must be yyyyMMdd: the first four characters are the year, and characters
                // 5 to 8 are parsed to an int, so "0105" binds as 105. The two values are bound to
                // the two ? marks in the order they are added.
                da.SelectCommand.Parameters.AddWithValue("?", int.Parse(strYMD.Substring(0, 4)));
                da.SelectCommand.Parameters.AddWithValue("?", int.Parse(strYMD.Substring(4, 4)));
                da.Fill(ds, "T25");

                // Suspends repainting while the whole tree is rebuilt.
                treeView.BeginUpdate();
                treeView.Nodes.Clear();
                // strDayText only labels the root; the query uses strYMD, so both should name the
                // same day.
                TreeNode root = treeView.Nodes.Add(strDayText);
                foreach (DataRow row in ds.Tables["T25"].Rows)
                {
                    // Because of the LEFT JOIN, a venue code missing from T_競馬場コード still gets a
                    // node, labelled with an empty name and then [code].
                    TreeNode venue = root.Nodes.Add(row["競馬場名"].ToString() + "[" + row["競馬場コード"].ToString() + "]");
                    // Twelve race nodes are added for each venue, whatever the schedule holds.
                    for (int i = 1; i <= 12; i++)
                    {
                        venue.Nodes.Add(string.Format("{0:00}Ｒ", i));
                    }
                }
                root.Expand();
                treeView.EndUpdate();
                return true;
            }
            catch (Exception ex)
            {
                using (LogWriter lw = new LogWriter())
                {
                    lw.WriteLogFileSysError("RaceCommon.cs:[RefreshTreeView関数]" + Environment.NewLine + ex.ToString());
                }
                return false;
            }
        }
    }
}
