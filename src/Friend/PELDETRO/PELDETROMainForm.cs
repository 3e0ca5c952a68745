/*
 * Windows Forms screen that pulls race-meeting schedules and race-detail records through the
 * JV-Link ActiveX control and merges them into database tables through OleDb adapters, then starts
 * per-race downloads. On load it fills an in-memory DataSet with the schedule, racetrack-name and
 * weekday-name tables, lists the distinct meeting dates and preselects the one covering today;
 * picking a date lists that day's meetings. The schedule button runs JVInit, JVOpen, a JVRead loop
 * that parses each YS record into a struct and merges it into the schedule table, JVClose and an
 * adapter update. It then reads RA race records into the race-detail table and adds schedule rows
 * for meetings found only there. The data button reloads race details and hands each selected
 * meeting key and checked race number to PELDETRO_RaceTimeList, while index-to-key dictionaries
 * tie list-box positions to meeting keys.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Text;
using Friend.Common;
using fenroza.Common;

namespace Friend.PELDETRO
{
	/// <summary>
	/// Single form class that owns the JV-Link control and every adapter, so all JV calls and table
	/// writes run on the UI thread; the read loops call Application.DoEvents to keep the window
	/// painting while they run.
	/// </summary>
	public class PELDETROMainForm : System.Windows.Forms.Form
	{
		#region 変数

		/// <summary>
		/// Connection shared by every adapter created here and passed on to Friend_Data and
		/// PELDETRO_RaceTimeList; the form itself never calls Open or Close on it, leaving that to
		/// the adapters and to the caller.
		/// </summary>
		private OleDbConnection _mdbCon;
		public OleDbConnection Connection
		{
			get { return _mdbCon; }
			set { _mdbCon = value; }
		}

		//スケジュールDB
		private DataSet _ds;
		/// <summary>
		/// Adapter for the schedule query. It fills T25_Schedule_OLD on load and, through
		/// _cmdScheduleBuilder, writes Added and Modified rows back both after the YS merge and
		/// after substitute rows are created.
		/// </summary>
		private OleDbDataAdapter _daSchedule;
		/// <summary>
		/// Read-only lookup of racetrack codes to names, used for list labels and handed to
		/// PELDETRO_RaceTimeList for its messages.
		/// </summary>
		private OleDbDataAdapter _daAllRacetrack;
		/// <summary>
		/// Read-only lookup of weekday codes to names, used only for the meeting list labels.
		/// </summary>
		private OleDbDataAdapter _daDayCD;
		/// <summary>
		/// Generates the INSERT and UPDATE commands _daSchedule.Update needs from its SELECT text;
		/// OleDbCommandBuilder can only do this when the query returns a primary key or unique
		/// column of the table.
		/// </summary>
		private OleDbCommandBuilder _cmdScheduleBuilder;

		/// <summary>
		/// Set by SB25_YSCHScheduleUpdate whenever a schedule row is changed or added, and read by
		/// UpdateDataSet to decide whether to write. Get_RaceHassoTimeData also clears it, so
		/// UpdateDataSet has to run before that method, which is the order _buttonSchedule_Click
		/// uses.
		/// </summary>
		private bool _bUpdate;
		/// <summary>
		/// Counts schedule rows that end a YS merge in the Modified state; rows added earlier in
		/// the same run stay Added and are counted in _iInsertCount instead.
		/// </summary>
		private int _iUpdateCount;                                  //更新件数
		private int _iInsertCount;                                  //新規件数

		/// <summary>
		/// Maps a position in _listBoxSchedule to its eight-character year and month-day string; it
		/// is rebuilt in the same loop as the list box so both stay aligned.
		/// </summary>
		private Dictionary<int, string> _dictionarySchedule;
		/// <summary>
		/// Maps a position in _listBoxSelectedRace to a meeting key: four-digit year, four-digit
		/// month-day, the racetrack code (read back as two characters), two-digit meeting number
		/// and two-digit day number.
		/// </summary>
		private Dictionary<int, string> _dictionaryRace;

		/// <summary>
		/// Checked by JVReading before each read; when true the loop returns at once, skipping the
		/// end-of-read status lines.
		/// </summary>
		private bool CancelFlag;
		//開催スケジュール情報
		private JVData.JVLink_Stluct.JV_YS_SCHEDULE YSCH_YS = new JVData.JVLink_Stluct.JV_YS_SCHEDULE();
		//レース詳細情報
		private JVData.JVLink_Stluct.JV_RA_RACE JV_RA = new JVData.JVLink_Stluct.JV_RA_RACE();

		//レース詳細更新用
		private DataSet		m_MainFormDS;
		/// <summary>
		/// Race-detail table T02_Race, rebuilt by GetT02DataSet on each successful RACE open.
		/// _buttonSchedule_Click reads it afterwards to find meetings missing from the schedule, so
		/// when the latest RACE open returns no data it still holds the table from an earlier run.
		/// </summary>
		private DataSet		m_dsRace;
		/// <summary>
		/// Adapter for the full race-detail query; JVReadingRA calls its Update once at end of data
		/// to write all merged RA rows together.
		/// </summary>
		private OleDbDataAdapter	m_dA_Race;
		/// <summary>
		/// Builds the update and insert commands for m_dA_Race from its SELECT; it is recreated
		/// with the adapter on every GetT02DataSet call.
		/// </summary>
		private OleDbCommandBuilder	m_cmdBuilderRace;
		/// <summary>
		/// Day string last passed to DrawRaceList; cleared on load before the first list is drawn.
		/// </summary>
		private string		m_strSelectDay;

		/// <summary>
		/// Receives JVOpen's read count and is shown as the denominator of the reading progress
		/// lines in JVReading.
		/// </summary>
		private int		ReadCount;
		/// <summary>
		/// Timestamp of the JV file the current record came from, copied from the control after
		/// each successful read.
		/// </summary>
		private string		m_FileTimeStamp;
		/// <summary>
		/// Records read from the current JV file; reset to zero at each file boundary code.
		/// </summary>
		private long lngRecCount;

		#endregion

		#region Form作成

		private System.ComponentModel.IContainer components;

		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Button _buttonAllCancellation;
		private System.Windows.Forms.Button _buttonAllSelect;
		/// <summary>
		/// Multi-select list of the chosen day's meetings; its item positions are the keys of
		/// _dictionaryRace, so items must only be added by DrawRaceList after a clear.
		/// </summary>
		private System.Windows.Forms.ListBox _listBoxSelectedRace;
		/// <summary>
		/// Single-select list of meeting dates; its item positions are the keys of
		/// _dictionarySchedule.
		/// </summary>
		private System.Windows.Forms.ListBox _listBoxSchedule;
		private System.Windows.Forms.Button _buttonSchedule;
		private System.Windows.Forms.Button _buttonDataGet;
		internal RichTextBox rtbData;
		private System.Windows.Forms.Button _buttonOK;
		private System.Windows.Forms.Button _buttonJVInit;
		/// <summary>
		/// Race numbers 1 to 12 held as strings; _buttonDataGet_Click parses each checked label
		/// back to an int.
		/// </summary>
		private System.Windows.Forms.CheckedListBox m_checkedlistBoxRaceNo;
		private System.Windows.Forms.Button _button12Cancellation;
		private System.Windows.Forms.Button _button12Select;
		/// <summary>
		/// JV-Link ActiveX control through which every JVInit, JVOpen, JVRead, JVGets, JVSkip and
		/// JVClose call in the form is made; it is also passed into PELDETRO_RaceTimeList.
		/// </summary>
		private AxJVDTLabLib.AxJVLink axJVLink1;
		/// <summary>
		/// Hidden option that, when checked, would skip the extra JVInit in _buttonDataGet_Click;
		/// the constructor keeps it hidden and unchecked.
		/// </summary>
		private CheckBox checkBoxHassoTime;

		/// <summary>
		/// Takes the shared connection and the caller's DataSet by reference; the form stores the
		/// DataSet it receives and later clears and refills its T_Friend table. Hiding and
		/// unchecking checkBoxHassoTime here means _buttonDataGet_Click always takes its own JVInit
		/// branch.
		/// </summary>
		public PELDETROMainForm(OleDbConnection Connection, ref DataSet dataset)
		{
			InitializeComponent();
			this.Connection = Connection;

			m_MainFormDS = dataset;
			checkBoxHassoTime.Visible = false;
			checkBoxHassoTime.Checked = false;
		}
		#endregion

		/// <summary>
		/// Loads the schedule and both lookup tables before building any list, because
		/// SetListBoxSchedule and DrawRaceList read all three from _ds; any failure is logged and
		/// shown, leaving the lists empty.
		/// </summary>
		private void PELDETROMainForm_Load(object sender, System.EventArgs e)
		{
			try
			{
				//開催スケジュールデータ
				m_strSelectDay = string.Empty;

				_ds = new DataSet();
				// The ORDER BY puts rows in year, month-day, racetrack and meeting order, which
				// SetListBoxSchedule relies on to list dates chronologically and to let the latest
				// matching date become current.
				string strSQL = "SELECT"
					+ " データ区分, データ作成年月日, 開催年, 開催月日, 競馬場コード,"
					+ " 開催回, 開催日目, 曜日コード,"
					+ " 特別競走番号_1, 競走名本題_1, 競走名略称１0文字_1, 競走名略称6文字_1, 競走名略称3文字_1, 重賞回次_1, グレードコード_1,"
					+ " 競走種別コード_1, 競走記号コード_1, 重量種別コード_1, 距離_1, トラックコード_1,"
					+ " 特別競走番号_2, 競走名本題_2, 競走名略称１0文字_2, 競走名略称6文字_2, 競走名略称3文字_2, 重賞回次_2, グレードコード_2,"
					+ " 競走種別コード_2, 競走記号コード_2, 重量種別コード_2, 距離_2, トラックコード_2,"
					+ " 特別競走番号_3, 競走名本題_3, 競走名略称１0文字_3, 競走名略称6文字_3, 競走名略称3文字_3, 重賞回次_3, グレードコード_3,"
					+ " 競走種別コード_3, 競走記号コード_3, 重量種別コード_3, 距離_3, トラックコード_3"
					+ " FROM T25_開催スケジュール"
					+ " WHERE (((開催年)>=2011))"
					+ " ORDER BY 開催年, 開催月日, 競馬場コード, 開催回";
				_daSchedule = new OleDbDataAdapter(strSQL, Connection);
				// Every later lookup and update uses the table name T25_Schedule_OLD, not the
				// database table name.
				_daSchedule.Fill(_ds, "T25_Schedule_OLD");
				_daAllRacetrack = new OleDbDataAdapter("SELECT * FROM T_全競馬場", Connection);
				_daAllRacetrack.Fill(_ds, "T_AllRacetrack");
				_daDayCD = new OleDbDataAdapter("SELECT * FROM T_曜日コード", Connection);
				_daDayCD.Fill(_ds, "T_DayCD");

				// The builder is attached after the adapter's SELECT is set and before any Update
				// call, which is when it needs to derive its commands.
				_cmdScheduleBuilder = new OleDbCommandBuilder(_daSchedule);

				//初期選択
				int iCurrent = 0;
				string strCurrent = string.Empty;
				// Returns true whenever the schedule table has any row; iCurrent and strCurrent
				// then point at the date covering today, or stay 0 and empty when no date does.
				if (SetListBoxSchedule(out iCurrent, out strCurrent))
				{
					//カレント関係
					_listBoxSchedule.SelectedIndex = iCurrent;
					// Setting TopIndex scrolls the list so the current date is the first visible
					// item.
					_listBoxSchedule.TopIndex = iCurrent;
				}
				else
				{
					rtbData.AppendText("スケジュールがありませんでした。" + Environment.NewLine + "スケジュールを取得してください。");
				}

				// With no date covering today the meeting list stays empty until the user clicks a
				// date.
				if (!string.IsNullOrEmpty(strCurrent))
				{
					DrawRaceList(strCurrent);
				}
			}
			catch (Exception ex)
			{
				//ログ
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETRO.PELDETROMainForm.cs:[PELDETROMainForm_Load関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
			}
		}

		//レースリスト描画
		private void DrawRaceList(string strSelectDay)
		{
			// Lists every meeting on the given yyyyMMdd day whose データ区分 is 1, 2 or 3. It appends
			// to _listBoxSelectedRace without clearing it, so callers clear the list first to keep
			// item positions equal to the _dictionaryRace keys built alongside.
			try
			{
				if (!string.IsNullOrEmpty(strSelectDay))
				{
					m_strSelectDay = strSelectDay;
					// Year is characters 0–3 and month-day characters 4–7, both parsed to int
					// because the filter compares them to numeric columns; leading zeros drop, so
					// "0312" is compared as 312.
					int iKeibaDate = int.Parse(strSelectDay.Substring(0, 4));
					int iMonthDay = int.Parse(strSelectDay.Substring(4, 4));

					DataRow[] rows = _ds.Tables["T25_Schedule_OLD"].Select
						("開催年 = " + iKeibaDate + " AND 開催月日 = " + iMonthDay + " AND (データ区分 = '1' OR データ区分 = '2' OR データ区分 = '3')");

					//クリア
					_dictionaryRace = null;
					// A new dictionary replaces the old one so keys from the previously shown day
					// cannot survive.
					_dictionaryRace = new Dictionary<int, string>();

					int i = 0;
					string strTemp = string.Empty;
					string strMonthDay = string.Empty;
					string strKey = string.Empty;
					foreach (DataRow row in rows)
					{
						// 開催月日 is stored as a number, so it is re-padded to four digits before
						// being split into month and day: 312 becomes "0312", month "03", day
						// "12".
						strMonthDay = string.Format("{0:0000}", int.Parse(row["開催月日"].ToString()));

						// GetRaceStage and GetYoubi throw when their lookup finds no row; the
						// catch below then stops the loop, leaving the list and dictionary filled
						// only up to the failing meeting.
						strTemp = row["開催年"].ToString()
							+ "年 " + strMonthDay.Substring(0, 2)
							+ "月 " + strMonthDay.Substring(2, 2)
							+ "日 "
							+ GetRaceStage(row["競馬場コード"].ToString())
							+ " 開催" + string.Format("{0:00}", int.Parse(row["開催回"].ToString()))
							+ "回 " + string.Format("{0:00}", int.Parse(row["開催日目"].ToString()))
							+ "日目 (" + GetYoubi(row["曜日コード"].ToString()) + ")";
						_listBoxSelectedRace.Items.Add(strTemp);

						// Each part is padded to a fixed width so the key can be split by position
						// later; for example 開催回 3 and 開催日目 8 make the key end in "0308".
						strKey = string.Format("{0:0000}", int.Parse(row["開催年"].ToString()));
						strKey += strMonthDay;
						strKey += row["競馬場コード"].ToString();
						strKey += string.Format("{0:00}", int.Parse(row["開催回"].ToString()));
						strKey += string.Format("{0:00}", int.Parse(row["開催日目"].ToString()));
						_dictionaryRace.Add(i, strKey);
						i++;
					}
				}
			}
			catch (Exception ex)
			{
				// Errors go to the log box only, with no message box or log file.
				rtbData.AppendText(ex.ToString());
			}
		}

		//レース場を得る
		private string GetRaceStage(string strRaceCode)
		{
			// Finds the racetrack name by code in T_AllRacetrack; an unknown code leaves the array
			// empty and row[0] throws IndexOutOfRangeException, which DrawRaceList catches.
			DataRow[] row = _ds.Tables["T_AllRacetrack"].Select("場コード = '" + strRaceCode + "'");
			return row[0]["競馬場名"].ToString();
		}

		private string GetYoubi(string strYoubiCode)
		{
			// Same lookup for the weekday name; an unknown code throws the same way and is caught
			// by DrawRaceList.
			DataRow[] row = _ds.Tables["T_DayCD"].Select("曜日コード = '" + strYoubiCode + "'");
			return row[0]["曜日名"].ToString();
		}

		//終了ボタン
		private void _buttonOK_Click(object sender, System.EventArgs e)
		{
			//閉じる
			this.Close();
		}

		//JV認証キー
		private void _buttonJVInit_Click(object sender, System.EventArgs e)
		{
			// Opens JV-Link's own settings dialog; a non-zero return code is only reported, and
			// nothing else on the form reads the result.
			long iRet = 0;

			try
			{
				//初期処理
				iRet = axJVLink1.JVSetUIProperties();
				if (iRet != 0)
				{
					MessageBox.Show("JVSetUIPropertiesエラー コード：" + iRet);
				}
			}
			catch (Exception ex)
			{
                using (LogWriter log = new LogWriter())
                {
                    log.WriteLogFileSysError("PELDETROMainForm.cs:[_buttonJVInit_Click関数]" + Environment.NewLine + ex.ToString());
                }
                MessageBox.Show(ex.Message);
			}
		}

		//スケジュール取得/更新
		private void _buttonSchedule_Click(object sender, System.EventArgs e)
		{
			// The confirmation is asked before the try block, so answering No leaves without
			// running the finally block's list rebuild.
			string strErrorMsg = string.Empty;

			//確認
			DialogResult _nResult = MessageBox.Show(
				"開催スケジュールは頻繁に更新する必要はありませんが、"
				+ Environment.NewLine
				+ "レースが代替開催となった場合この更新を行ってください。"
				+ Environment.NewLine
				+ "今すぐ更新しますか？"
				, "更新？", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2);

			if (_nResult == DialogResult.No)
			{
				return;
			}

			// Timer measures the whole run and is stopped and reported in the finally block.
			StopWatcher m_StopWatcher = new StopWatcher();

			try
			{
				//時間取
				m_StopWatcher.StopwatchStart();

				//確認
				this.Cursor = Cursors.WaitCursor;
				// Controls stay disabled for the whole run; every exit from the try passes through
				// the finally, which enables them again.
				SetControlEnabledStatus(false);

				int iCount = 0;
                string strFileN = String.Empty;
				rtbData.Clear();

				//初期処理
				long iRet = axJVLink1.JVInit(global::Friend.Properties.Resources.SOFT_Sid);
				if (iRet != 0)
				{
					//エラーメッセージ
					this.Cursor = Cursors.Default;
					//JVLink独自のエラーメッセージ
					switch (iRet)
					{
						case -101:
							strErrorMsg = "SIDが設定されていない";
							break;
						case -102:
							strErrorMsg = "SIDが64byteを超えている";
							break;
						case -103:
							strErrorMsg = "SIDが不正（SIDの1桁目がスペース）";
							break;
						default:
							strErrorMsg = "想定外ReturnCode";
							break;
					}
					MessageBox.Show("JVデータ取得の為の初期化に失敗しました。"
						+ Environment.NewLine + "再度『スケジュール取得・更新』ボタンを押して下さい。"
						+ Environment.NewLine + "ReturnCD=[" + iRet + "]"
						+ Environment.NewLine + "ErrorMessage=[" + strErrorMsg + "]"
						, "初期化失敗", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					//強制終了
					SetControlEnabledStatus(true);
					// Returning inside the try still runs the finally, so the date list is rebuilt
					// and the controls enabled again.
					return;
				}

				// Reading starts at 1 January of the previous year at 000000, so the window covers
				// from about twelve to almost twenty-four months back, depending on the current
				// month.
				DateTime dt = DateTime.Now;
				dt = dt.AddYears(-1);
				string strFromDate = dt.Year + "0101" + "000000";
				string strDataSpec = "YSCH";
				int iOption = 1;

				//YSCH:開催スケジュール
				iRet = axJVLink1.JVOpen(strDataSpec, strFromDate, iOption, ref ReadCount, ref iCount, out strFileN);
				// A failed JVOpen is reported and the session closed, but the run then carries on
				// to the RACE read below.
				if (iRet != 0)
				{
					//エラーメッセージ
					this.Cursor = Cursors.Default;
					//JVLink単体のエラーメッセージ
					switch (iRet)
					{
						case -501:
							MessageBox.Show("セットアップ処理においてCD-ROMが無効");
							break;
						case -1:
							MessageBox.Show("指定された新しいデータがサーバーに存在しません");
							break;
						case -2:
							MessageBox.Show("セットアップダイアログでキャンセルが押されました");
							break;
						default:
							MessageBox.Show("JVOPENエラー。RC=" + iRet);
							break;
					}
					JVClosing();
				}
				else
				{
					// Flag and counters are reset per run so UpdateDataSet reports only what this
					// read changed.
					_bUpdate = false;
					_iUpdateCount = 0;
					_iInsertCount = 0;

					// Records are read whether or not JVOpen reports files to download: while
					// JV-Link downloads them, JVReading waits on JVRead's -3.
					JVReading(strFromDate);

					//後処理
					JVClosing();

					//DataSetアップデート
					UpdateDataSet();
				}

				//ファンファーレ情報
				bool bRtn = true;
				// A separator line marks where the RACE read output begins in the log box.
				rtbData.AppendText("\r\n" + "..." + "\r\n");
				rtbData.ScrollToCaret();
				// Passing false skips the JVInit inside Get_RaceHassoTimeData because the one at
				// the top of this run is still in effect; that method reloads T02_Race and merges
				// RA records from the last seven days.
				if (!Get_RaceHassoTimeData(false))
				{
					rtbData.AppendText("\r\n" + "レース詳細受信で異常終了しました");
					rtbData.ScrollToCaret();
					bRtn = false;
				}

				//代替開催チェック
				//代替開催データは週スケ受信していないと作成できない
				//レース詳細でクリアしているので、週スケ単独では動かさない
				int iInsertCount = 0;
				// m_dsRace is null only when no RACE read has ever loaded it; a failed RACE read
				// sets bRtn false and skips substitute-row creation entirely.
				if (bRtn && m_dsRace != null)
				{
					// ToTable with distinct set to true collapses race rows to one row per meeting
					// day (year, month-day, racetrack, meeting number, day number, weekday), so
					// each meeting is checked once however many races it has.
					DataView dv = m_dsRace.Tables["T02_Race"].DefaultView;
					DataTable FustT = dv.ToTable("T02_Race_View", true, "開催年", "開催月日", "競馬場コード", "開催回", "開催日目", "曜日コード");
					DataRow[] FustT_Rows = FustT.Select();
					for (int j = 0; j < FustT_Rows.Length; j++)
					{
						string strSelect = "開催年 = " + int.Parse(FustT_Rows[j]["開催年"].ToString())
							+ " AND 開催月日 = " + int.Parse(FustT_Rows[j]["開催月日"].ToString())
							+ " AND 競馬場コード = '" + FustT_Rows[j]["競馬場コード"].ToString()
							+ "' AND 開催回 = " + int.Parse(FustT_Rows[j]["開催回"].ToString())
							+ " AND 開催日目 = " + int.Parse(FustT_Rows[j]["開催日目"].ToString())
							+ " AND 曜日コード = '" + FustT_Rows[j]["曜日コード"].ToString() + "'";
						// Looks for a schedule row for the same meeting day; numeric columns are
						// compared as integers and code columns as quoted strings, matching their
						// column types.
						DataRow[] T25Rows = _ds.Tables["T25_Schedule_OLD"].Select(strSelect);
						//スケは無い
						if (T25Rows.Length == 0)
						{
							//１Ｒが存在しているのなら、私製代替データを作る
							strSelect = "開催年 = " + int.Parse(FustT_Rows[j]["開催年"].ToString())
								+ " AND 開催月日 = " + int.Parse(FustT_Rows[j]["開催月日"].ToString())
								+ " AND 競馬場コード = '" + FustT_Rows[j]["競馬場コード"].ToString()
								+ "' AND 開催回 = " + int.Parse(FustT_Rows[j]["開催回"].ToString())
								+ " AND 開催日目 = " + int.Parse(FustT_Rows[j]["開催日目"].ToString())
								+ " AND 曜日コード = '" + FustT_Rows[j]["曜日コード"].ToString() + "'"
								+ " AND レース番号 = 1";
							// Only a meeting whose race 1 appears exactly once in T02_Race yields
							// a substitute schedule row; a missing or duplicated race 1 leaves the
							// meeting out.
							DataRow[] T02Rows = m_dsRace.Tables["T02_Race"].Select(strSelect);
							if (T02Rows.Length == 1)
							{
								// The new schedule row copies race 1's identity and race fields
								// into the first special-race slot; slots 2 and 3 stay unset.
								DataRow dr = _ds.Tables["T25_Schedule_OLD"].NewRow();
								if (dr != null)
								{
									dr["開催年"] = T02Rows[0]["開催年"];
									dr["開催月日"] = T02Rows[0]["開催月日"];
									dr["競馬場コード"] = T02Rows[0]["競馬場コード"];
									dr["開催回"] = T02Rows[0]["開催回"];
									dr["開催日目"] = T02Rows[0]["開催日目"];
									dr["曜日コード"] = T02Rows[0]["曜日コード"];
									dr["データ区分"] = T02Rows[0]["データ区分"];
									dr["データ作成年月日"] = T02Rows[0]["データ作成年月日"];
									dr["特別競走番号_1"] = T02Rows[0]["特別競走番号"];
									dr["競走名本題_1"] = T02Rows[0]["競走名本題"];
									dr["競走名略称10文字_1"] = T02Rows[0]["競走名略称10文字"];
									dr["競走名略称6文字_1"] = T02Rows[0]["競走名略称6文字"];
									dr["競走名略称3文字_1"] = T02Rows[0]["競走名略称3文字"];
									dr["重賞回次_1"] = T02Rows[0]["重賞回次"];
									dr["グレードコード_1"] = T02Rows[0]["グレードコード"];
									dr["競走種別コード_1"] = T02Rows[0]["競走種別コード"];
									dr["競走記号コード_1"] = T02Rows[0]["競走記号コード"];
									dr["重量種別コード_1"] = T02Rows[0]["重量種別コード"];
									dr["距離_1"] = T02Rows[0]["距離"];
									dr["トラックコード_1"] = T02Rows[0]["トラックコード"];
									_ds.Tables["T25_Schedule_OLD"].Rows.Add(dr);
									iInsertCount++;
								}
							}
						}
					}
					//新規件数
					if (iInsertCount > 0)
					{
						// Substitute rows are written only when at least one was created; the YS
						// changes were already written by UpdateDataSet earlier in the run.
						_daSchedule.Update(_ds, "T25_Schedule_OLD");
						rtbData.AppendText(iInsertCount + "件の代替開催データを取込みました。");
						rtbData.AppendText("※この表示は、正規スケジュールを受信するまで表示されます。");
						rtbData.ScrollToCaret();
					}
				}
			}
			catch (Exception ex)
			{
				// Any failure in the run is shown in the log box, after which the finally block
				// still runs.
				rtbData.AppendText(ex.ToString());
			}
			finally
			{
				// Runs on every exit of the try, including the JVInit failure return: it stops the
				// timer, rebuilds the date list from the updated table, redraws the current day's
				// meetings and enables the controls again.
				this.Cursor = Cursors.Default;
				m_StopWatcher.StopwatchEnd();
				rtbData.AppendText("\r\n" + "処理時間----->" + m_StopWatcher.OutputElapsed);
				rtbData.ScrollToCaret();

				//カレント
				int iCurrent = 0;
				string strCurrent = string.Empty;
				if (SetListBoxSchedule(out iCurrent, out strCurrent))
				{
					//カレント関係
					_listBoxSchedule.SelectedIndex = iCurrent;
					_listBoxSchedule.TopIndex = iCurrent;
				}
				else
				{
					rtbData.AppendText(Environment.NewLine + "スケジュールがありません。" + Environment.NewLine + "スケジュールを取得してください。");
				}
				//レース情報
				if (!string.IsNullOrEmpty(strCurrent))
				{
					// Cleared first because DrawRaceList only appends, and its dictionary indices
					// assume an empty list.
					_listBoxSelectedRace.Items.Clear();
					DrawRaceList(strCurrent);
				}

				SetControlEnabledStatus(true);
			}
		}

		//スケジュールリストボックス描画
		private bool SetListBoxSchedule(out int iCurrent, out string strOutCurrent)
		{
			// Rebuilds the date list from T25_Schedule_OLD in table order, one entry per distinct
			// yyyyMMdd, skipping rows whose データ区分 is "0"; the label suffix comes from the first
			// kept row of each date.
			_listBoxSchedule.Items.Clear();
			string str = string.Empty;
			string strTemp = string.Empty;
			string strFromDate = string.Empty;
			string strToDate = string.Empty;
			int i = 0;
			bool bRtn = false;

			DataTable dt = _ds.Tables["T25_Schedule_OLD"];
			DataRow dr = null;
			List<string> list = new List<string>();

			//クリア
			_dictionarySchedule = null;
			_dictionarySchedule = new Dictionary<int, string>();
			strOutCurrent = string.Empty;
			iCurrent = 0;

			//今日
			DateTime dtNowDay = DateTime.Today;
			//開催
			DateTime dtKaisaiDay;

			string strDate = string.Empty;

			for (int j = 0; j < dt.Rows.Count; j++)
			{
				// Set for every row, so the method returns true exactly when the table has at
				// least one row, even if all rows are skipped below.
				bRtn = true;
				dr = dt.Rows[j];

				//有効データのみ
				if (dr["データ区分"].ToString() != "0")
				{
					str = string.Empty;
					//日付
					strTemp = string.Format("{0:0000}", int.Parse(dr["開催年"].ToString())) + string.Format("{0:0000}", int.Parse(dr["開催月日"].ToString()));

					//日付の型変換
					strDate = strTemp.Substring(0, 4) + "/" + strTemp.Substring(4, 2) + "/" + strTemp.Substring(6, 2);
					// An impossible day in the data makes DateTime.Parse throw FormatException,
					// which is not caught in this method and goes to the caller.
					dtKaisaiDay = DateTime.Parse(strDate);


					// The list keeps one entry per date, so several racetracks on the same day
					// share a single line.
					if (!(list.Contains(strTemp)))
					{
						//開催日付が入っていない場合

						if (dtKaisaiDay <= dtNowDay && dtKaisaiDay.AddDays(6) >= dtNowDay)
						{
							//現在日付が開催日付に該当する場合
							iCurrent = i;
							strOutCurrent = strTemp;
						}
						list.Add(strTemp);

						// Key i equals the list position because the dictionary entry and the list
						// item are added in the same branch.
						_dictionarySchedule.Add(i, strTemp);
						i++;

						str = strTemp.Substring(0, 4) + "年 " + strTemp.Substring(4, 2) + "月 " + strTemp.Substring(6, 2) + "日";

						//区分
						//データ区分
						//0：削除、1：今週分（開催順延/場所変更情報等以外）、2：開催順延/場所変更情報（中央・地方のJVLink(Ver.4.3.0)以降対応項目）、9:仮データ
						strTemp = dr["データ区分"].ToString();
						// The suffix shows the first row's データ区分 for that date; a code outside the
						// listed cases adds no suffix.
						if (strTemp != null && strTemp != string.Empty)
						{
							switch (strTemp)
							{
								case "1":
									str += "(予定)";
									break;
								case "2":
									str += "(直前)";
									break;
								case "3":
									str += "(終了)";
									break;
								case "9":
									str += "(中止)";
									break;
								case "0":
									str += "(JRA Miss)";
									break;
							}
						}

						_listBoxSchedule.Items.Add(str);
					}
				}
			}

			return bRtn;
		}

		private void JVClosing()
		{
			// Ends the JV-Link session; each JVOpen in the form, successful or not, is followed by
			// this call, and a non-zero close code is only shown.
			long iRet = axJVLink1.JVClose();
			if (iRet != 0)
			{
				MessageBox.Show("JVCloseエラー:" + iRet);
			}
		}

		private void JVReading(string strFromDate)
		{
			// Drains the open YSCH stream record by record: YS records are parsed and merged,
			// other types skipped, -1 marks a file boundary, -3 means the download is still
			// running, and any other code ends the loop.
			string strBuff = string.Empty;
			int iBuffSize = 0;
			string strTemp = string.Empty;
			int i = 0;
			int j;
			byte[] buff = new byte[1];

			//一応初期化
			i = 0;
			m_FileTimeStamp = string.Empty;

			// The first progress line shows zero files of ReadCount read.
			rtbData.AppendText("データ読込み中．．．(0/" + ReadCount + ")" + "\r\n");
			rtbData.ScrollToCaret();

			try
			{
				//バッファのサイズを指定
				iBuffSize = 102891;

				//レスポンスのコード以外は正常に取得
				while (true)
				{
					// DoEvents lets the form repaint and process messages between reads; the
					// controls are already disabled, so clicks cannot start another run.
					Application.DoEvents();
					if (CancelFlag == true) return;
					// strBuff receives the record text, whose first two characters identify the
					// record type.
					j = axJVLink1.JVRead(out strBuff, out iBuffSize, out strTemp);

					//データがある場合
					if (j > 0)
					{
						//レコード種別ＩＤだけ変更
						string strBuffData = string.Empty;
						// The file timestamp is taken per record so it always matches the file the
						// current record came from.
						m_FileTimeStamp = axJVLink1.m_CurrentFileTimeStamp;
						strBuffData = strBuff.Substring(0, 2);
						switch (strBuffData)
						{
							case "YS":
								//開催スケジュールはイジリ易いので、読込方式
								SetData_YS(strBuff, ref YSCH_YS);
								SB25_YSCHScheduleUpdate(YSCH_YS, strFromDate);
								break;
							//デフォルトはこっち
							default:
								// JVSkip moves past the rest of a file whose records are not YS.
								axJVLink1.JVSkip();
								break;
						}
						rtbData.AppendText(Encoding.GetEncoding(932).GetString(buff));
						lngRecCount++;
					}
					//ファイルの切れ目の場合
					else if (j == -1)
					{
						//メッセージ
						rtbData.AppendText(strTemp + "\r\n");
						// At each file boundary the file counter i advances and the progress line
						// shows i of ReadCount.
						rtbData.AppendText("JVRead File :" + j + "\r\n");
						i++;
						rtbData.AppendText("データ読込み中．．．(" + i + "/" + ReadCount + ")");
						rtbData.ScrollToCaret();

						// The per-file record count starts again for the next file.
						lngRecCount = 0;
					}
					//ダウンロード中
					else if (j == -3)
					{
						// continue goes back to the top of the loop, which calls DoEvents before
						// the next read, so waiting on the download keeps the form responsive.
						continue;
					}
					else
					{
						// Zero and every code other than -1 and -3 leave the loop; the checks
						// below turn the last value into a status line.
						break;
					}
				} //ループ終わり

				//最終的な終了状態判定
				//正常終了の場合
				if (j == 0)
				{
					// A final value of 0 is the normal end; the line shows how many file
					// boundaries were seen.
					rtbData.AppendText("JVRead EndOfFile :" + j + "\r\n");
					rtbData.AppendText("データ読込み完了(" + i + "/" + ReadCount + ")");
					rtbData.ScrollToCaret();
				}
				//エラー終了の場合
				else if (j < 0)
				{
					// A negative final value is reported only in the log box; the caller still
					// closes and updates afterwards.
					rtbData.AppendText("JVReadエラー:" + j + "\r\n");
					rtbData.ScrollToCaret();
				}
				else
				{
					rtbData.AppendText("JVReadエラー:判断できないエラーを検出");
					rtbData.ScrollToCaret();
				}
			}
			catch (Exception ex)
			{
                using (LogWriter log = new LogWriter())
                {
                    log.WriteLogFileSysError("PELDETROMainForm.cs:[JVReading関数]" + Environment.NewLine + ex.ToString());
                }
                MessageBox.Show(ex.Message);
			}
		}

		//開催スケジュール情報設定
		private void SetData_YS(string Buff, ref JVData.JVLink_Stluct.JV_YS_SCHEDULE YSCH_YS)
		{
			int i = 0;
			int iNowPos = 0;//現在取得位置

			// Cuts the fixed-width YS record into the struct with GetSubstring, which advances
			// iNowPos after each field: 11 header characters, 14 meeting-id characters and 1
			// weekday character, then three 69-character special-race blocks and the 2-character
			// line end, 235 in all. A shorter string makes Substring throw, and the error is
			// logged and shown.
			try
			{
				YSCH_YS.head.RecordSpec = GetSubstring(Buff, ref iNowPos, 2);				//レコード識別子
				YSCH_YS.head.DataKubun = GetSubstring(Buff, ref iNowPos, 1);				//データ区分
				YSCH_YS.head.MakeDate.Year = GetSubstring(Buff, ref iNowPos, 4);				//データ作成年
				YSCH_YS.head.MakeDate.Month = GetSubstring(Buff, ref iNowPos, 2);				//データ作成月日
				YSCH_YS.head.MakeDate.Day = GetSubstring(Buff, ref iNowPos, 2);

				YSCH_YS.id.Year = GetSubstring(Buff, ref iNowPos, 4);						//開催年
				YSCH_YS.id.MonthDay = GetSubstring(Buff, ref iNowPos, 4);					//開催月日
				YSCH_YS.id.JyoCD = GetSubstring(Buff, ref iNowPos, 2);						//競馬場コード
				YSCH_YS.id.Kaiji = GetSubstring(Buff, ref iNowPos, 2);						//開催回
				YSCH_YS.id.Nichiji = GetSubstring(Buff, ref iNowPos, 2);						//開催日目
				YSCH_YS.YoubiCD = GetSubstring(Buff, ref iNowPos, 1);						//曜日コード

				//特別競走
				YSCH_YS.JyusyoInfo = new JVData.JVLink_Stluct.JYUSYO_INFO[3];
				for (i = 0; i <= 2; i++)
				{
					YSCH_YS.JyusyoInfo[i].TokuNum = GetSubstring(Buff, ref iNowPos, 4);		//特別競走番号
					YSCH_YS.JyusyoInfo[i].Hondai = GetSubstring(Buff, ref iNowPos, 30);		//競走名本題
					YSCH_YS.JyusyoInfo[i].Ryakusyo10 = GetSubstring(Buff, ref iNowPos, 10);	//競走名略称１０文字
					YSCH_YS.JyusyoInfo[i].Ryakusyo6 = GetSubstring(Buff, ref iNowPos, 6);		//競走名略称６文字
					YSCH_YS.JyusyoInfo[i].Ryakusyo3 = GetSubstring(Buff, ref iNowPos, 3);		//競走名略称３文字
					YSCH_YS.JyusyoInfo[i].Nkai = GetSubstring(Buff, ref iNowPos, 3);			//重賞回次[第××回]
					YSCH_YS.JyusyoInfo[i].GradeCD = GetSubstring(Buff, ref iNowPos, 1);		//グレードコード
					YSCH_YS.JyusyoInfo[i].SyubetuCD = GetSubstring(Buff, ref iNowPos, 2);		//競走種別コード
					YSCH_YS.JyusyoInfo[i].KigoCD = GetSubstring(Buff, ref iNowPos, 3);		//競走記号コード
					YSCH_YS.JyusyoInfo[i].JyuryoCD = GetSubstring(Buff, ref iNowPos, 1);		//重量種別コード
					YSCH_YS.JyusyoInfo[i].Kyori = GetSubstring(Buff, ref iNowPos, 4);			//距離
					YSCH_YS.JyusyoInfo[i].TrackCD = GetSubstring(Buff, ref iNowPos, 2);		//トラックコード
				}

				YSCH_YS.crlf = GetSubstring(Buff, ref iNowPos, 2);						//ＣＲ＋ＬＦ
			}
			catch (Exception ex)
			{
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm2.cs:[SetData_YS関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
			}
		}

		//開催日程データの更新
		private void SB25_YSCHScheduleUpdate(JVData.JVLink_Stluct.JV_YS_SCHEDULE YSCH_YS, string strFromDateDB)
		{
			string strMakeDate = string.Empty;

			// int.Parse sits outside the try, so a non-numeric データ区分 throws to JVReading's catch,
			// which ends the whole read loop. A value of 0 only writes a notice here; the record
			// is still merged below like any other.
			if (int.Parse(YSCH_YS.head.DataKubun) == 0)
			{
				//レースの削除連絡はDataKubun == 0　で なされます。
				string sText = strMakeDate + "--->中止されたレース受信" + "\r\n";
				rtbData.AppendText(sText);
				rtbData.ScrollToCaret();
			}

			try
			{
				//レコード
				strMakeDate = YSCH_YS.head.MakeDate.Year + YSCH_YS.head.MakeDate.Month + YSCH_YS.head.MakeDate.Day;

				//表示だけ

				//開催、場所、回次がキー
				string strDate = YSCH_YS.id.Year + YSCH_YS.id.MonthDay;
				// Each received record is echoed to the log box with its yyyyMMdd meeting date.
				string sText = "開催年月日[" + strDate + "]--->データ受信" + "\r\n";
				rtbData.AppendText(sText);
				rtbData.ScrollToCaret();

				//存在チェック
				DataRow[] rows = _ds.Tables["T25_Schedule_OLD"].Select();
				bool bFind = false;
				int i;
				for (i = 0; i < rows.Length; i++)
				{
					if (rows[i]["開催年"].ToString() == YSCH_YS.id.Year
						&& string.Format("{0:0000}", int.Parse(rows[i]["開催月日"].ToString())) == YSCH_YS.id.MonthDay
						&& string.Format("{0:00}", int.Parse(rows[i]["競馬場コード"].ToString())) == YSCH_YS.id.JyoCD
						&& string.Format("{0:00}", int.Parse(rows[i]["開催回"].ToString())) == YSCH_YS.id.Kaiji
						&& string.Format("{0:00}", int.Parse(rows[i]["開催日目"].ToString())) == YSCH_YS.id.Nichiji
						&& rows[i]["曜日コード"].ToString() == YSCH_YS.YoubiCD
						)
					{
						bFind = true;
						break;
					}
				}

				//存在時
				if (bFind)
				{
					// Each column is rewritten only when it differs, so an unchanged row stays
					// Unchanged and is neither counted nor written; any rewrite sets _bUpdate, and
					// a row ending Modified adds one to _iUpdateCount.
					if (rows[i]["開催年"].ToString() != YSCH_YS.id.Year)
					{
						rows[i]["開催年"] = YSCH_YS.id.Year;
						_bUpdate = true;
					}
					if (string.Format("{0:0000}", int.Parse(rows[i]["開催月日"].ToString())) != YSCH_YS.id.MonthDay)
					{
						rows[i]["開催月日"] = YSCH_YS.id.MonthDay;
						_bUpdate = true;
					}
					if (string.Format("{0:00}", int.Parse(rows[i]["競馬場コード"].ToString())) != YSCH_YS.id.JyoCD)
					{
						rows[i]["競馬場コード"] = YSCH_YS.id.JyoCD;
						_bUpdate = true;
					}
					if (string.Format("{0:00}", int.Parse(rows[i]["開催回"].ToString())) != YSCH_YS.id.Kaiji)
					{
						rows[i]["開催回"] = YSCH_YS.id.Kaiji;
						_bUpdate = true;
					}
					if (string.Format("{0:00}", int.Parse(rows[i]["開催日目"].ToString())) != YSCH_YS.id.Nichiji)
					{
						rows[i]["開催日目"] = YSCH_YS.id.Nichiji;
						_bUpdate = true;
					}
					if (rows[i]["曜日コード"].ToString() != YSCH_YS.YoubiCD)
					{
						rows[i]["曜日コード"] = YSCH_YS.YoubiCD;
						_bUpdate = true;
					}
					if (rows[i]["データ区分"].ToString() != YSCH_YS.head.DataKubun)
					{
						rows[i]["データ区分"] = YSCH_YS.head.DataKubun;
						_bUpdate = true;
					}
					if (rows[i]["データ作成年月日"].ToString() != strMakeDate)
					{
						rows[i]["データ作成年月日"] = strMakeDate;
						_bUpdate = true;
					}

					//①
					if (!string.IsNullOrEmpty(rows[i]["特別競走番号_1"].ToString()))
					{
						// Reached only when the stored value is non-empty, so a null column is
						// never filled from the record here; padding to four digits makes a stored
						// 12 compare equal to "0012".
						if (string.Format("{0:0000}", int.Parse(rows[i]["特別競走番号_1"].ToString())) != YSCH_YS.JyusyoInfo[0].TokuNum)
						{
							rows[i]["特別競走番号_1"] = YSCH_YS.JyusyoInfo[0].TokuNum;
							_bUpdate = true;
						}
					}
					// Slot 1 text fields are compared after trimming both sides, so differences in
					// padding alone do not mark the row modified; slots 2 and 3 below compare the
					// values untrimmed.
					if (rows[i]["競走名本題_1"].ToString().Trim() != YSCH_YS.JyusyoInfo[0].Hondai.Trim())
					{
						rows[i]["競走名本題_1"] = YSCH_YS.JyusyoInfo[0].Hondai;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称10文字_1"].ToString().Trim() != YSCH_YS.JyusyoInfo[0].Ryakusyo10.Trim())
					{
						rows[i]["競走名略称10文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo10;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称6文字_1"].ToString().Trim() != YSCH_YS.JyusyoInfo[0].Ryakusyo6.Trim())
					{
						rows[i]["競走名略称6文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo6;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称3文字_1"].ToString().Trim() != YSCH_YS.JyusyoInfo[0].Ryakusyo3.Trim())
					{
						rows[i]["競走名略称3文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo3;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["重賞回次_1"].ToString()))
					{
						// 重賞回次 is padded to three digits before comparing, matching the record's
						// three-character field; a null stored value is left as is.
						if (string.Format("{0:000}", int.Parse(rows[i]["重賞回次_1"].ToString())) != YSCH_YS.JyusyoInfo[0].Nkai)
						{
							rows[i]["重賞回次_1"] = YSCH_YS.JyusyoInfo[0].Nkai;
							_bUpdate = true;
						}
					}
					// Code fields without the empty check are compared as plain strings, so an
					// empty stored value differs from any non-empty code and is overwritten.
					if (rows[i]["グレードコード_1"].ToString() != YSCH_YS.JyusyoInfo[0].GradeCD)
					{
						rows[i]["グレードコード_1"] = YSCH_YS.JyusyoInfo[0].GradeCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["競走種別コード_1"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["競走種別コード_1"].ToString())) != YSCH_YS.JyusyoInfo[0].SyubetuCD)
						{
							rows[i]["競走種別コード_1"] = YSCH_YS.JyusyoInfo[0].SyubetuCD;
							_bUpdate = true;
						}
					}
					if (rows[i]["競走記号コード_1"].ToString() != YSCH_YS.JyusyoInfo[0].KigoCD)
					{
						rows[i]["競走記号コード_1"] = YSCH_YS.JyusyoInfo[0].KigoCD;
						_bUpdate = true;
					}
					if (rows[i]["重量種別コード_1"].ToString() != YSCH_YS.JyusyoInfo[0].JyuryoCD)
					{
						rows[i]["重量種別コード_1"] = YSCH_YS.JyusyoInfo[0].JyuryoCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["距離_1"].ToString()))
					{
						if (string.Format("{0:0000}", int.Parse(rows[i]["距離_1"].ToString())) != YSCH_YS.JyusyoInfo[0].Kyori)
						{
							rows[i]["距離_1"] = YSCH_YS.JyusyoInfo[0].Kyori;
							_bUpdate = true;
						}
					}
					if (!string.IsNullOrEmpty(rows[i]["トラックコード_1"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["トラックコード_1"].ToString())) != YSCH_YS.JyusyoInfo[0].TrackCD)
						{
							rows[i]["トラックコード_1"] = YSCH_YS.JyusyoInfo[0].TrackCD;
							_bUpdate = true;
						}
					}

					//②
					if (!string.IsNullOrEmpty(rows[i]["特別競走番号_2"].ToString()))
					{
						if (string.Format("{0:0000}", int.Parse(rows[i]["特別競走番号_2"].ToString())) != YSCH_YS.JyusyoInfo[1].TokuNum)
						{
							rows[i]["特別競走番号_2"] = YSCH_YS.JyusyoInfo[1].TokuNum;
							_bUpdate = true;
						}
					}
					// Untrimmed comparison: a stored value whose padding differs from the record
					// counts as a change and is rewritten with the record's padded text.
					if (rows[i]["競走名本題_2"].ToString() != YSCH_YS.JyusyoInfo[1].Hondai)
					{
						rows[i]["競走名本題_2"] = YSCH_YS.JyusyoInfo[1].Hondai;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称10文字_2"].ToString() != YSCH_YS.JyusyoInfo[1].Ryakusyo10)
					{
						rows[i]["競走名略称10文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo10;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称6文字_2"].ToString() != YSCH_YS.JyusyoInfo[1].Ryakusyo6)
					{
						rows[i]["競走名略称6文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo6;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称3文字_2"].ToString() != YSCH_YS.JyusyoInfo[1].Ryakusyo3)
					{
						rows[i]["競走名略称3文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo3;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["重賞回次_2"].ToString()))
					{
						if (string.Format("{0:000}", int.Parse(rows[i]["重賞回次_2"].ToString())) != YSCH_YS.JyusyoInfo[1].Nkai)
						{
							rows[i]["重賞回次_2"] = YSCH_YS.JyusyoInfo[1].Nkai;
							_bUpdate = true;
						}
					}
					if (rows[i]["グレードコード_2"].ToString() != YSCH_YS.JyusyoInfo[1].GradeCD)
					{
						rows[i]["グレードコード_2"] = YSCH_YS.JyusyoInfo[1].GradeCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["競走種別コード_2"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["競走種別コード_2"].ToString())) != YSCH_YS.JyusyoInfo[1].SyubetuCD)
						{
							rows[i]["競走種別コード_2"] = YSCH_YS.JyusyoInfo[1].SyubetuCD;
							_bUpdate = true;
						}
					}
					if (rows[i]["競走記号コード_2"].ToString() != YSCH_YS.JyusyoInfo[1].KigoCD)
					{
						rows[i]["競走記号コード_2"] = YSCH_YS.JyusyoInfo[1].KigoCD;
						_bUpdate = true;
					}
					if (rows[i]["重量種別コード_2"].ToString() != YSCH_YS.JyusyoInfo[1].JyuryoCD)
					{
						rows[i]["重量種別コード_2"] = YSCH_YS.JyusyoInfo[1].JyuryoCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["距離_2"].ToString()))
					{
						if (string.Format("{0:0000}", int.Parse(rows[i]["距離_2"].ToString())) != YSCH_YS.JyusyoInfo[1].Kyori)
						{
							rows[i]["距離_2"] = YSCH_YS.JyusyoInfo[1].Kyori;
							_bUpdate = true;
						}
					}
					if (!string.IsNullOrEmpty(rows[i]["トラックコード_2"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["トラックコード_2"].ToString())) != YSCH_YS.JyusyoInfo[1].TrackCD)
						{
							rows[i]["トラックコード_2"] = YSCH_YS.JyusyoInfo[1].TrackCD;
							_bUpdate = true;
						}
					}

					//③
					if (!string.IsNullOrEmpty(rows[i]["特別競走番号_3"].ToString()))
					{
						if (string.Format("{0:0000}", int.Parse(rows[i]["特別競走番号_3"].ToString())) != YSCH_YS.JyusyoInfo[2].TokuNum)
						{
							rows[i]["特別競走番号_3"] = YSCH_YS.JyusyoInfo[2].TokuNum;
							_bUpdate = true;
						}
					}
					if (rows[i]["競走名本題_3"].ToString() != YSCH_YS.JyusyoInfo[2].Hondai)
					{
						rows[i]["競走名本題_3"] = YSCH_YS.JyusyoInfo[2].Hondai;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称10文字_3"].ToString() != YSCH_YS.JyusyoInfo[2].Ryakusyo10)
					{
						rows[i]["競走名略称10文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo10;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称6文字_3"].ToString() != YSCH_YS.JyusyoInfo[2].Ryakusyo6)
					{
						rows[i]["競走名略称6文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo6;
						_bUpdate = true;
					}
					if (rows[i]["競走名略称3文字_3"].ToString() != YSCH_YS.JyusyoInfo[2].Ryakusyo3)
					{
						rows[i]["競走名略称3文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo3;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["重賞回次_3"].ToString()))
					{
						if (string.Format("{0:000}", int.Parse(rows[i]["重賞回次_3"].ToString())) != YSCH_YS.JyusyoInfo[2].Nkai)
						{
							rows[i]["重賞回次_3"] = YSCH_YS.JyusyoInfo[2].Nkai;
							_bUpdate = true;
						}
					}
					if (rows[i]["グレードコード_3"].ToString() != YSCH_YS.JyusyoInfo[2].GradeCD)
					{
						rows[i]["グレードコード_3"] = YSCH_YS.JyusyoInfo[2].GradeCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["競走種別コード_3"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["競走種別コード_3"].ToString())) != YSCH_YS.JyusyoInfo[2].SyubetuCD)
						{
							rows[i]["競走種別コード_3"] = YSCH_YS.JyusyoInfo[2].SyubetuCD;
							_bUpdate = true;
						}
					}
					if (rows[i]["競走記号コード_3"].ToString() != YSCH_YS.JyusyoInfo[2].KigoCD)
					{
						rows[i]["競走記号コード_3"] = YSCH_YS.JyusyoInfo[2].KigoCD;
						_bUpdate = true;
					}
					if (rows[i]["重量種別コード_3"].ToString() != YSCH_YS.JyusyoInfo[2].JyuryoCD)
					{
						rows[i]["重量種別コード_3"] = YSCH_YS.JyusyoInfo[2].JyuryoCD;
						_bUpdate = true;
					}
					if (!string.IsNullOrEmpty(rows[i]["距離_3"].ToString()))
					{
						if (string.Format("{0:0000}", int.Parse(rows[i]["距離_3"].ToString())) != YSCH_YS.JyusyoInfo[2].Kyori)
						{
							rows[i]["距離_3"] = YSCH_YS.JyusyoInfo[2].Kyori;
							_bUpdate = true;
						}
					}
					if (!string.IsNullOrEmpty(rows[i]["トラックコード_3"].ToString()))
					{
						if (string.Format("{0:00}", int.Parse(rows[i]["トラックコード_3"].ToString())) != YSCH_YS.JyusyoInfo[2].TrackCD)
						{
							rows[i]["トラックコード_3"] = YSCH_YS.JyusyoInfo[2].TrackCD;
							_bUpdate = true;
						}
					}

					//更新件数
					if (rows[i].RowState == DataRowState.Modified)
						_iUpdateCount++;
				}
				//不存在時 追加
				else
				{
					// A meeting with no matching row gets a new row with every column taken from
					// the record, including empty special-race slots, and counts as an insert.
					DataRow dr = _ds.Tables["T25_Schedule_OLD"].NewRow();

					if (dr != null)
					{
						_bUpdate = true;

						dr["開催年"] = YSCH_YS.id.Year;
						dr["開催月日"] = YSCH_YS.id.MonthDay;
						dr["競馬場コード"] = YSCH_YS.id.JyoCD;
						dr["開催回"] = YSCH_YS.id.Kaiji;
						dr["開催日目"] = YSCH_YS.id.Nichiji;
						dr["曜日コード"] = YSCH_YS.YoubiCD;
						dr["データ区分"] = YSCH_YS.head.DataKubun;
						dr["データ作成年月日"] = strMakeDate;
						dr["特別競走番号_1"] = YSCH_YS.JyusyoInfo[0].TokuNum;
						dr["競走名本題_1"] = YSCH_YS.JyusyoInfo[0].Hondai;
						dr["競走名略称10文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo10;
						dr["競走名略称6文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo6;
						dr["競走名略称3文字_1"] = YSCH_YS.JyusyoInfo[0].Ryakusyo3;
						dr["重賞回次_1"] = YSCH_YS.JyusyoInfo[0].Nkai;
						dr["グレードコード_1"] = YSCH_YS.JyusyoInfo[0].GradeCD;
						dr["競走種別コード_1"] = YSCH_YS.JyusyoInfo[0].SyubetuCD;
						dr["競走記号コード_1"] = YSCH_YS.JyusyoInfo[0].KigoCD;
						dr["重量種別コード_1"] = YSCH_YS.JyusyoInfo[0].JyuryoCD;
						dr["距離_1"] = YSCH_YS.JyusyoInfo[0].Kyori;
						dr["トラックコード_1"] = YSCH_YS.JyusyoInfo[0].TrackCD;
						dr["特別競走番号_2"] = YSCH_YS.JyusyoInfo[1].TokuNum;
						dr["競走名本題_2"] = YSCH_YS.JyusyoInfo[1].Hondai;
						dr["競走名略称10文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo10;
						dr["競走名略称6文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo6;
						dr["競走名略称3文字_2"] = YSCH_YS.JyusyoInfo[1].Ryakusyo3;
						dr["重賞回次_2"] = YSCH_YS.JyusyoInfo[1].Nkai;
						dr["グレードコード_2"] = YSCH_YS.JyusyoInfo[1].GradeCD;
						dr["競走種別コード_2"] = YSCH_YS.JyusyoInfo[1].SyubetuCD;
						dr["競走記号コード_2"] = YSCH_YS.JyusyoInfo[1].KigoCD;
						dr["重量種別コード_2"] = YSCH_YS.JyusyoInfo[1].JyuryoCD;
						dr["距離_2"] = YSCH_YS.JyusyoInfo[1].Kyori;
						dr["トラックコード_2"] = YSCH_YS.JyusyoInfo[1].TrackCD;
						dr["特別競走番号_3"] = YSCH_YS.JyusyoInfo[2].TokuNum;
						dr["競走名本題_3"] = YSCH_YS.JyusyoInfo[2].Hondai;
						dr["競走名略称10文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo10;
						dr["競走名略称6文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo6;
						dr["競走名略称3文字_3"] = YSCH_YS.JyusyoInfo[2].Ryakusyo3;
						dr["重賞回次_3"] = YSCH_YS.JyusyoInfo[2].Nkai;
						dr["グレードコード_3"] = YSCH_YS.JyusyoInfo[2].GradeCD;
						dr["競走種別コード_3"] = YSCH_YS.JyusyoInfo[2].SyubetuCD;
						dr["競走記号コード_3"] = YSCH_YS.JyusyoInfo[2].KigoCD;
						dr["重量種別コード_3"] = YSCH_YS.JyusyoInfo[2].JyuryoCD;
						dr["距離_3"] = YSCH_YS.JyusyoInfo[2].Kyori;
						dr["トラックコード_3"] = YSCH_YS.JyusyoInfo[2].TrackCD;

						// The new row stays Added until UpdateDataSet writes it, so later records
						// in the same run that match it update it without being counted as
						// updates.
						_ds.Tables["T25_Schedule_OLD"].Rows.Add(dr);

						//新規件数
						_iInsertCount++;
					}
				}
			}
			catch (Exception ex)
			{
				// The error is logged and shown, but the read loop in JVReading continues with the
				// next record.
				rtbData.AppendText("２５．開催スケジュールDB更新処理エラー \r\n" + ex.ToString());
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm.cs:[SB25_YSCHScheduleUpdate関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
			}
		}

		//バッファから任意の長さ文字を切り取る
		private string GetSubstring(string Buff, ref int iNowPos, int iLen)
		{
			// Returns iLen characters starting at iNowPos and advances iNowPos by iLen, so
			// consecutive calls walk a fixed-width record field by field; from 0, lengths 2, 1 and
			// 4 return characters 0–1, 2 and 3–6 and leave iNowPos at 7. Substring throws
			// ArgumentOutOfRangeException when the string ends before iNowPos + iLen.
			string strTemp = string.Empty;

			strTemp = Buff.Substring(iNowPos, iLen);
			iNowPos += iLen; //これで次の文字列の現在位置に移行

			return strTemp;
		}

		//DataSetアップデート
		private void UpdateDataSet()
		{
			// Writes T25_Schedule_OLD back only when the YS merge flagged a change. The adapter
			// sends the builder's commands for Added and Modified rows and by default accepts the
			// changes afterwards, so a second call writes nothing more.
			try
			{
				if (_bUpdate)
				{
					_daSchedule.Update(_ds, "T25_Schedule_OLD");
					//更新
					if (_iUpdateCount != 0)
					{
						rtbData.AppendText(_iUpdateCount + "件のデータ更新をしました。");
					}
					//新規
					if (_iInsertCount != 0)
					{
						rtbData.AppendText(_iInsertCount + "件のデータを新規追加しました。");
					}
					rtbData.ScrollToCaret();
				}
				else
				{
					rtbData.AppendText("更新データはありませんでした");
					rtbData.ScrollToCaret();
				}
			}
			catch (Exception ex)
			{
				// A failed write is shown in the log box only; the rows keep their pending state
				// in the DataSet.
				rtbData.AppendText(ex.ToString());
			}
		}

		//開催スケジュール リストボックスのクリック
		private void _listBoxSchedule_Click(object sender, System.EventArgs e)
		{
			// Clears the meeting list first because DrawRaceList only appends; with nothing
			// selected the index is -1, which the dictionary never contains.
			_listBoxSelectedRace.Items.Clear();
			int iPoint = _listBoxSchedule.SelectedIndex;
			if (_dictionarySchedule.ContainsKey(iPoint))
			{
				DrawRaceList(_dictionarySchedule[iPoint]);
			}
		}

		//リスト選択/全選択
		private void _buttonAllSelect_Click(object sender, System.EventArgs e)
		{
			// Selects every meeting of the shown day and checks all twelve race numbers, the
			// combination _buttonDataGet_Click then multiplies out.
			for (int i = 0; i < _listBoxSelectedRace.Items.Count; i++)
			{
				_listBoxSelectedRace.SetSelected(i, true);
			}
			for (int j = 0; j < m_checkedlistBoxRaceNo.Items.Count; j++)
			{
				m_checkedlistBoxRaceNo.SetItemChecked(j, true);
			}
		}

		//リスト選択/全解除
		private void _buttonAllCancellation_Click(object sender, System.EventArgs e)
		{
			// Clears both the meeting selection and every race-number check.
			for (int i = 0; i < _listBoxSelectedRace.Items.Count; i++)
			{
				_listBoxSelectedRace.SetSelected(i, false);
			}
			for (int j = 0; j < m_checkedlistBoxRaceNo.Items.Count; j++)
			{
				m_checkedlistBoxRaceNo.SetItemChecked(j, false);
			}
		}

		//１２Ｒから１Ｒまで全て
		private void _button12Select_Click(object sender, System.EventArgs e)
		{
			// Checks all race numbers without touching the meeting selection.
			for (int i = 0; i < m_checkedlistBoxRaceNo.Items.Count; i++)
			{
				m_checkedlistBoxRaceNo.SetItemChecked(i, true);
			}
		}

		//１２Ｒから１Ｒまで全て解除
		private void _button12Cancellation_Click(object sender, System.EventArgs e)
		{
			// Unchecks all race numbers without touching the meeting selection.
			for (int i = 0; i < m_checkedlistBoxRaceNo.Items.Count; i++)
			{
				m_checkedlistBoxRaceNo.SetItemChecked(i, false);
			}
		}

		//時系列データ取得
		private void _buttonDataGet_Click(object sender, System.EventArgs e)
		{
			//チェック
			if (_listBoxSelectedRace.SelectedIndex < 0)
			{
				// Both a meeting and at least one race number must be chosen before anything is
				// opened or disabled.
				MessageBox.Show("競馬場が選択されていません", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop);
				return;
			}
			if (m_checkedlistBoxRaceNo.CheckedItems.Count <= 0)
			{
				MessageBox.Show("レース番号が選択されていません", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop);
				return;
			}

			//レース番号 × 競馬場で回ります
			int iRaceTrackCount = _listBoxSelectedRace.SelectedItems.Count;
			// The confirmation count is selected meetings times checked race numbers; three
			// meetings with all twelve races checked show 36.
			int iRaceCount = m_checkedlistBoxRaceNo.CheckedItems.Count;
			int iLoopCount = iRaceTrackCount * iRaceCount;
			//確認
			DialogResult _nResult = MessageBox.Show(
				"[" + iLoopCount + "] レース分の 時系列データを一括取得します。"
				+ Environment.NewLine
				+ "この処理は、通信状態やPCスペックの差にもよりますが 数分 の時間がかかります。"
				+ Environment.NewLine
				+ "処理を開始して宜しいですか？"
				, "数分の時間がかかります。", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2);

			if (_nResult == DialogResult.No)
			{
				return;
			}

			//初期化
			rtbData.Clear();

			StopWatcher m_StopWatcher = new StopWatcher();
			m_StopWatcher.StopwatchStart();
			// After disabling, the RACE read runs with its own JVInit; on failure the run stops
			// here with the elapsed time shown and the controls enabled again.
			SetControlEnabledStatus(false);

			//ファンファーレ情報
			if (!Get_RaceHassoTimeData(true))
			{
				m_StopWatcher.StopwatchEnd();
				rtbData.AppendText("\r\n" + "処理時間----->" + m_StopWatcher.OutputElapsed);
				rtbData.AppendText("\r\n" + "レース詳細受信で異常終了しました");
				rtbData.ScrollToCaret();

				SetControlEnabledStatus(true);
				return;
			}

			//レースクラス
			List<int> keyList = new List<int>();
			int iRaceNo = 0;
			try
			{
				//ダウンロードする開催をキーリストへ
				//全開催で回るとJVLink警告が出るので、選択したキーだけ回る
				for (int i = 0; i < _listBoxSelectedRace.SelectedIndices.Count; i++)
				{
					// Selected positions are copied first so the loop below works from a fixed
					// list of indices.
					keyList.Add(_listBoxSelectedRace.SelectedIndices[i]);
				}
				if (keyList.Count > 0)
				{
					//①DB読込【T_Friendをロード・チェック】
					rtbData.AppendText("\r\nＪＶデータを取得①...\r\n");
					rtbData.ScrollToCaret();
					using (Friend_Data frnD = new Friend_Data(Connection))
					{
						// T_Friend is cleared and refilled through Friend_Data on the shared
						// connection; a false return ends the run with the controls enabled again.
						m_MainFormDS.Tables["T_Friend"].Clear();

						int iFriendCnt = 0;
						int iTMD = 0;
						if (!frnD.DataSet_Friend(ref m_MainFormDS, ref iFriendCnt, ref iTMD))
						{
							rtbData.AppendText("\r\nＪＶデータを取得、失敗①...\r\n");
							rtbData.ScrollToCaret();
							SetControlEnabledStatus(true);
							return;
						}
						rtbData.AppendText("\r\nＪＶデータ確認処理①...終了\r\n");
						rtbData.ScrollToCaret();
					}

					//インスタンス
					using (PELDETRO_RaceTimeList m_RaceTimeList = new PELDETRO_RaceTimeList(axJVLink1, Connection))
					{
						//カーソルを砂時計にする
						this.Cursor = Cursors.WaitCursor;

						//ＤＢ接続用
						m_RaceTimeList.RTDData = rtbData;
						//DtoDを回避するのでConnection渡す
						m_RaceTimeList.Connection = this.Connection;
						// The racetrack table is shared with the download object, and the failure
						// message below reads names back from it.
						m_RaceTimeList.TblAllKeibajyo = _ds.Tables["T_AllRacetrack"];

						rtbData.AppendText("\r\nJVInit処理を開始...");
						rtbData.ScrollToCaret();

						if (!checkBoxHassoTime.Checked)
						{
							//初期処理 これ重要
							long iRet = axJVLink1.JVInit(global::Friend.Properties.Resources.SOFT_Sid);
							if (iRet != 0)
							{
								//メッセージ
								rtbData.AppendText("JVInitエラー。RC=" + iRet);
								rtbData.ScrollToCaret();
								//エラー終了
								this.Cursor = Cursors.Default;
								SetControlEnabledStatus(true);
								return;
							}
						}
						//アップデートエラーはフラグ
						m_RaceTimeList.UpdateErrorFlag = false;


						//ダウンロードする開催をキーリストへ
						//全開催で回るとJVLink警告が出るので、選択したキーだけ回る
						foreach (int iIndex in keyList)
						{
							// Indices with no dictionary entry are skipped without a message.
							if (_dictionaryRace.ContainsKey(iIndex))
							{
								string strKey = _dictionaryRace[iIndex];

								//レース番号も選択して、回しましょう
								//チェックしたレース番号だけでループ
								for (int j = 0; j < m_checkedlistBoxRaceNo.CheckedItems.Count; j++)
								{
									// Checked labels are the strings "1" to "12", parsed back to
									// the race number passed with the key.
									iRaceNo = int.Parse(m_checkedlistBoxRaceNo.CheckedItems[j].ToString());

									if (!m_RaceTimeList.GetRacesTimeList(strKey, iRaceNo))
									{
										// The key's fixed layout gives the year at 0–3, the
										// month-day at 4–7 and the racetrack code at 8–9; the code
										// looks up the name for the message, which stays blank
										// when the table has no matching row.
										string RaceNo = string.Format("{0:00}", iRaceNo);
										string Year = strKey.Substring(0, 4);
										string MonthDay = strKey.Substring(4, 4);
										string RaceTrackCode = strKey.Substring(8, 2);
										string RaceTrackName = string.Empty;
										string strSelect = string.Format("場コード = '{0}'", RaceTrackCode);
										DataRow[] tmpRow = m_RaceTimeList.TblAllKeibajyo.Select(strSelect);
										if (tmpRow.Length != 0)
										{
											RaceTrackName = tmpRow[0]["競馬場名"].ToString();
										}

										// Colour and bold font are set on the selection, then the
										// text is inserted through SelectedText so only this
										// message is styled.
										rtbData.SelectionColor = Color.Blue;
										System.Drawing.Font f = new System.Drawing.Font(rtbData.SelectionFont.FontFamily, rtbData.SelectionFont.Size, rtbData.SelectionFont.Style | System.Drawing.FontStyle.Bold);
										rtbData.SelectionFont = f;
										rtbData.SelectedText = "\r\n競馬場[" + RaceTrackName
															+ "]レース番号[" + RaceNo
															+ "]開催年[" + Year
															+ "]開催月日[" + MonthDay
															+ "]\r\n...のデータは取得できませんでした。\r\n対象レースが無い可能性があります\r\n";
										rtbData.ScrollToCaret();
										// f stays undisposed: Mono's RichTextBox keeps drawing the selected text with it.
									}

									// The key is logged after every race, whether its download
									// succeeded or not.
									rtbData.AppendText(strKey + "\r\n");
									rtbData.ScrollToCaret();
									Application.DoEvents();
								} //ループ終わり
							}
						} //複数選択のループ終わり

						m_StopWatcher.StopwatchEnd();
						rtbData.AppendText("\r\n" + "処理時間----->" + m_StopWatcher.OutputElapsed);
						rtbData.ScrollToCaret();
						// UpdateErrorFlag was reset before the loop and is read only after every
						// race has run, so one notice covers the whole run.
						if (m_RaceTimeList.UpdateErrorFlag)
						{
							rtbData.AppendText("\r\n"
								+ "データ取得で欠損データがあるようです。" + "\r\n"
								+ "データの欠けは再取得で埋まる可能性がありますので" + "\r\n"
								+ "再取得を試みてください。");
							rtbData.ScrollToCaret();
						}

						//取得済み収集。削除しちゃ駄目。
						ClickedDLedRaces.AddData(_dictionaryRace, keyList, m_checkedlistBoxRaceNo);
					} //usinng ここまで
					  //カーソルを元に戻す
					this.Cursor = Cursors.Default;
				}
				else
				{
					rtbData.AppendText("\r\n" + "ダウンロードする開催レースを選択してください");
				}

				// Reached after both branches of the key-list check, enabling the controls again
				// on every path that does not return earlier.
				SetControlEnabledStatus(true);
			}
			catch (Exception ex)
			{
				// Exceptions are logged and shown, the cursor restored and controls enabled, so a
				// failed run leaves the form usable.
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm.cs:[_buttonDataGet_Click関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
				this.Cursor = Cursors.Default;
				SetControlEnabledStatus(true);
			}
		}

		//レース詳細情報 特化・発走時刻取得
		public bool Get_RaceHassoTimeData(bool bNonINIT)
		{
			// Reads RACE data from seven days before now through JVOpen option 2 and merges RA
			// records into T02_Race. bNonINIT true runs JVInit first; false relies on an earlier
			// JVInit. A failed JVOpen is treated as no data and still returns true, while a failed
			// T02 load or read returns false.
			string strBuff = string.Empty;
			int i = 0;
			string strDataSpec = "RACE";
			int iOption = 2;			//（セットアップデータも読込む）
			string strFromDate = string.Empty;
			string strFileN = string.Empty;
			long iRet = 0;

			//JVInit関係 DB処理の後に実行する時はboolは「true」で良い
			if (bNonINIT)
			{
				//これ重要
				iRet = axJVLink1.JVInit(global::Friend.Properties.Resources.SOFT_Sid);
				if (iRet != 0)
				{
					//エラーメッセージ
					this.Cursor = Cursors.Default;
					//メッセージ
					MessageBox.Show("JVデータ取得の為の初期化に失敗しました。");
					//戻
					return false;
				}
			}

			rtbData.AppendText("\r\n" + "発走情報を取得...\r\n");
			rtbData.ScrollToCaret();


			//レース情報専用には継続コメントをつける
			//途中処理がここしか無い。
			//RAレース詳細とハロンタイムしか無いので、特化もここだけ。セットアップなら全データ持ってくるとも云う。データ大きすぎのエラーが出てのも、中に埋まっているかも知れないので
			//yyyymmdd0000000
			DateTime dt = DateTime.Now.Add(new TimeSpan(-7, 0, 0, 0));	//７日前
			// The from-date is the yyyyMMdd of seven days before now followed by 000000, the start
			// of that day.
			strFromDate = dt.ToString("yyyyMMdd") + "000000";
			//RAレース情報
			iRet = axJVLink1.JVOpen(strDataSpec, strFromDate, iOption, ref ReadCount, ref i, out strFileN);
			if (iRet != 0)
			{
				//対象レースが無いのでエラーか分からない。
				JVClosing();
				//メッセージ
				rtbData.AppendText("\r\n" + "発走情報...データなしで終了" + "\r\n");
				rtbData.ScrollToCaret();
			}
			else
			{
				// Clears the shared _bUpdate flag, so any schedule change flag must already have
				// been used by this point.
				_bUpdate = false;

				//①RADB読込
				if (!GetT02DataSet(strFromDate))
				{
					//メッセージ
					rtbData.AppendText("\r\n" + "GetT02DataSet()でエラー。強制終了" + "\r\n");
					rtbData.ScrollToCaret();
					// The session is closed on every failure path as well, so the next JVInit and
					// JVOpen start without an open stream.
					JVClosing();
					return false;
				}
				//②RACE取得
				if (!JVReadingRA(strFromDate, i))
				{
					//メッセージ
					rtbData.AppendText("\r\n" + "JVReadingRA()でエラー。強制終了" + "\r\n");
					rtbData.ScrollToCaret();
					JVClosing();
					return false;
				}

				//後処理。２つの処理が終わってから
				JVClosing();
				rtbData.AppendText("\r\n" + "発走情報...正常終了" + "\r\n");
				rtbData.ScrollToCaret();
			}

			return true;
		}

		//①RADB読込
		private bool GetT02DataSet(string strFromDate)
		{
			// Replaces m_dsRace with a new DataSet holding the whole T02_レース詳細 table, loaded as
			// T02_Race with no WHERE clause, and builds the command builder JVReadingRA's Update
			// needs. Returns false after logging and showing any error.
			string strSQL = string.Empty;
			try
			{
				m_dsRace = new DataSet();
				strSQL = "SELECT \r\n"
					+ "                        データ区分, データ作成年月日, 開催年, 開催月日, 競馬場コード,\r\n"
					+ "                        開催回, 開催日目, レース番号, 今週データ, 論理競馬場コード, 曜日コード,\r\n"
					+ "                        特別競走番号, 競走名本題, 競走名副題, 競走名カッコ内, 競走名本題欧字,\r\n"
					+ "                        競走名副題欧字, 競走名カッコ内欧字, 競走名略称10文字, 競走名略称6文字,\r\n"
					+ "                        競走名略称3文字, 競走名区分, 重賞回次, グレードコード, 変更前グレードコード,\r\n"
					+ "                        競走種別コード, 競走記号コード, 重量種別コード, J2歳条件, J3歳条件,\r\n"
					+ "                        J4歳条件, J5歳以上条件, J6最若年条件, 競走条件コード, 競走条件名称,\r\n"
					+ "                        距離, 変更前距離, トラックコード, 芝ダ区分, 変更前トラックコード,\r\n"
					+ "                        コース区分, 変更前コース区分, 本賞金１, 本賞金２, 本賞金３, 本賞金４,\r\n"
					+ "                        本賞金５, 本賞金６, 本賞金７, 付加賞金１, 付加賞金２, 付加賞金３,\r\n"
					+ "                        付加賞金４, 付加賞金５, 発走時刻, 変更前発走時刻, 登録頭数, 出走頭数,\r\n"
					+ "                        入線頭数, 天候コード, 芝馬場状態コード, ダート馬場状態コード, 馬場状態コード,\r\n"
					+ "                        ラップタイム, 障害マイルタイム, 前３ハロンタイム, 前４ハロンタイム,\r\n"
					+ "                        後３ハロンタイム, 後４ハロンタイム, コーナー通過順位1, コーナー通過順位2,\r\n"
					+ "                        コーナー通過順位3, コーナー通過順位4, レコード更新区分,\r\n"
					+ "                        レース平均タイム, レース標準偏差\r\n"
					+ "                    FROM T02_レース詳細";
				m_dA_Race = new OleDbDataAdapter(strSQL, Connection);
				m_dA_Race.Fill(m_dsRace, "T02_Race");
				m_cmdBuilderRace = new OleDbCommandBuilder(m_dA_Race);
				return true;
			}
			catch (Exception ex)
			{
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETRO.PELDETROMainForm.cs:[GetT02DataSet関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
				return false;
			}
		}

		//②JVOpen後
		//レース詳細情報 特化・発走時刻取得
		private bool JVReadingRA(string strFromDate, int iDownloadCount)
		{
			// Reads records with JVGets into a byte buffer, decodes them as code page 932
			// (Shift-JIS) and merges RA records into m_dsRace. At end of data it writes the table
			// back only when the record dates bracket the PC clock. Codes: positive is a record,
			// -1 a file boundary and is ignored, 0 the end, -3 a running download, -403 deletes
			// the named file and continues, any other value fails.
			int iBuffSize = 0;
			string strBuff = string.Empty;
			int iRet = 0;
			object Buff = new byte[0];
			string strBuffData = string.Empty;
			string strTemp;

			bool bRcodSet = false;

			int iCounter = 0;
			string strFrom = string.Empty;
			string strTo = string.Empty;

			try
			{
				//バッファはレース詳細が終了するまで後処理せず
				iBuffSize = 1272;

				while (true)
				{
					Application.DoEvents();
					//JVGetStrで取得
					iRet = axJVLink1.JVGets(ref Buff, iBuffSize, out strBuff);

					//データがある場合
					if (iRet > 0)
					{
						//レスポンス文字列に変換
						strTemp = Encoding.GetEncoding(932).GetString((byte[])Buff);
						// The first two characters of the decoded record identify its type; only
						// RA records are parsed.
						strBuffData = strTemp.Substring(0, 2);

						if (strBuffData == "RA")
						{
							//レースファイル読込み詳細情報へデータセット
							if (!SetData_RA(strTemp, ref JV_RA))
							{
								//エラー
								return (false);
							}

							//更新
							if (!SB02_RACEUpdate(JV_RA, strFromDate))
							{
								// A failed merge returns false at once, so no rows from this run
								// are written to the database.
								return (false);
							}

							//一時変更
							bRcodSet = true;

							//文字列取得
							if (iCounter == 0)
							{
								// strFrom keeps the date (yyyyMMdd) of the first RA record read,
								// and strTo starts from it and is overwritten by every later
								// record, so it ends up holding the date of the last one.
								strFrom = JV_RA.id.Year + JV_RA.id.MonthDay;
								strTo = strFrom;
							}
							else
							{
								strTo = JV_RA.id.Year + JV_RA.id.MonthDay;
							}
							// iCounter only tells the first RA record apart from later ones, which
							// decides whether strFrom is set.
							iCounter++;
						}
						else
						{
							// Non-RA records are passed over with JVSkip.
							axJVLink1.JVSkip();
						}
					}
					//全て読み返し
					else if (iRet == -1)
					{
					}
					//正常終了
					else if (iRet == 0)
					{
						//取得で何かが変更に変わっていた場合、これ以降の取得らしいので
						//切断（一時的）には意味あるが、中心は別なので中途半端でも省く。
						//直に始めっからやり直すかも知れないので、中止とかはなし
						//一度でも正常終了してたら、正常にしとく
						if (bRcodSet)
						{
							// With first record day F and last record day L, the table is written
							// only when now lies between F minus five days at 00:00:00 and L plus
							// six days at 23:59:59; records for a Saturday and Sunday accept a
							// clock from the previous Monday to the following Saturday night.
							bool bRtn = false;

							//文字列をDateTimeに変換して比較
							strFrom = strFrom.Substring(0, 4) + "/" + strFrom.Substring(4, 2) + "/" + strFrom.Substring(6, 2) + " 00:00:00";
							strTo = strTo.Substring(0, 4) + "/" + strTo.Substring(4, 2) + "/" + strTo.Substring(6, 2) + " 23:59:59";
							DateTime dtFrom;
							DateTime dtTo;
							// Either date failing to parse ends in a false return: strTo through
							// the range test, since DateTime.MinValue plus six days is before now,
							// and strFrom because AddDays(-5) on DateTime.MinValue throws into the
							// catch.
							DateTime.TryParse(strFrom, out dtFrom);
							DateTime.TryParse(strTo, out dtTo);

							if (dtFrom.AddDays(-5) <= DateTime.Now
								&& DateTime.Now <= dtTo.AddDays(6)
								)
							{
								//基準の文字列はyyyymmdd
								bRtn = true;
							}

							//日付が正常な場合のみ
							if (bRtn)
							{
								//update
								rtbData.AppendText("DBへアップ中...\r\n");
								rtbData.ScrollToCaret();

								// One Update call writes every RA row added or changed in this
								// read.
								m_dA_Race.Update(m_dsRace, "T02_Race");

								rtbData.AppendText("DBへアップ完了\r\n");
								rtbData.ScrollToCaret();
							}
							else
							{
								//対策
								rtbData.SelectionColor = Color.Red;
								System.Drawing.Font f = new System.Drawing.Font(rtbData.SelectionFont.FontFamily, rtbData.SelectionFont.Size, rtbData.SelectionFont.Style | System.Drawing.FontStyle.Bold);
								rtbData.SelectionFont = f;
								rtbData.SelectedText = "\r\nパソコンの日付設定がおかしいようです。\r\nパソコンの日付を修正をしてから再実行してください\r\n";
								rtbData.ScrollToCaret();
								// f stays undisposed: Mono's RichTextBox keeps drawing the selected text with it.
								// Returning false here skips the DataAdapter update, so none of
								// the RA rows merged into m_dsRace in this run reach the database.
								return false;
							}
						}

						// With no RA record read, end of data returns true without writing
						// anything.
						return (true);
					}
					//ダウンロード開始
					else if (iRet == -3)
					{
						//【Ver.4.2.5】発表時刻：2016/03/16 15:00
						//【Ver.4.2.5】内容：データ確定前仮データ（ＷＦ、ＪＲＡ－ＶＡＮデータまたはデータ提供業務者提供分）に対応。
						//【Ver.4.2.5】オプション引数「fromtime」を設定している場合や、
						//【Ver.4.2.5】セットアップデータ提供等により
						//【Ver.4.2.5】過去にJVLinkで取得したことのある時系列JVデータの再度提供がある場合に有効となります。
						axJVLink1.JVStatus();
						// Download in progress: the loop continues and calls JVGets again after
						// DoEvents.
						rtbData.AppendText("ダウンロード中...。少々お待ち下さい\r\n");
						rtbData.ScrollToCaret();
					}
					//エラー
					else if (iRet < -3)
					{
						//JVGets＝ゲット処理
						switch (iRet)
						{
							//ファイルを削除してＪＶＬｉｎｋで読込をやり直させる
							case -403:
								// For -403 the file named in strBuff is deleted and the loop goes
								// on reading; every other code below -3 returns false.
								rtbData.AppendText(iRet + "異常JVファイル...\r\n削除します...");
								rtbData.ScrollToCaret();
								//Del
								axJVLink1.JVFiledelete(strBuff);
								break;
							default:
								return (false);
						}
					}
					else
					{
						rtbData.AppendText("\r\nJVReadエラー:判断できないエラーを検出\r\n");
						rtbData.ScrollToCaret();
						// Codes not handled above, such as -2, end the read with false.
						return (false);
					}
				}
			}
			catch (Exception ex)
			{
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm.cs:[JVReadingRA関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
				return (false);
			}
		}

		//レースファイル読込み詳細情報へデータセット
		//文字列変換済みのものから取得する
		private bool SetData_RA(string Buff, ref JVData.JVLink_Stluct.JV_RA_RACE tmpJV_RA)
		{
			int i = 0;
			int iNowPos = 0;//現在取得位置

			// Cuts the fixed-width RA record into the struct with GetSubstring, advancing iNowPos
			// field by field: 27 header and race-id characters, 480 of race names and grades, 21
			// of condition codes, 30 for the condition name, 16 of distance, track and course
			// codes, 160 of prize money, 17 of start time, counts and conditions, 91 of lap and
			// furlong times, four 72-character corner blocks, then 1 plus 2 for the line end, 1133
			// in all. A shorter string throws and returns false.
			try
			{
				//Ｆｕｌｖｅｒｓｉｏｎ－Ｄｅｔａｉｌ　レースレイアウトより
				tmpJV_RA.head.RecordSpec = GetSubstring(Buff, ref iNowPos, 2);		//レコード識別子
				tmpJV_RA.head.DataKubun = GetSubstring(Buff, ref iNowPos, 1);		//データ区分
				tmpJV_RA.head.MakeDate.Year = GetSubstring(Buff, ref iNowPos, 4);	//データ作成年月日
				tmpJV_RA.head.MakeDate.Month = GetSubstring(Buff, ref iNowPos, 2);
				tmpJV_RA.head.MakeDate.Day = GetSubstring(Buff, ref iNowPos, 2);

				tmpJV_RA.id.Year = GetSubstring(Buff, ref iNowPos, 4);				//開催年
				tmpJV_RA.id.MonthDay = GetSubstring(Buff, ref iNowPos, 4);			//開催月日
				tmpJV_RA.id.JyoCD = GetSubstring(Buff, ref iNowPos, 2);				//競馬場コード
				tmpJV_RA.id.Kaiji = GetSubstring(Buff, ref iNowPos, 2);				//開催回次[第６回]
				tmpJV_RA.id.Nichiji = GetSubstring(Buff, ref iNowPos, 2);				//開催日次[３日目]
				tmpJV_RA.id.RaceNum = GetSubstring(Buff, ref iNowPos, 2);				//レース番号

				tmpJV_RA.RaceInfo.YoubiCD = GetSubstring(Buff, ref iNowPos, 1);		//曜日コード
				tmpJV_RA.RaceInfo.TokuNum = GetSubstring(Buff, ref iNowPos, 4);		//特別競走番号
				tmpJV_RA.RaceInfo.Hondai = GetSubstring(Buff, ref iNowPos, 30);		//競走名本題
				tmpJV_RA.RaceInfo.Fukudai = GetSubstring(Buff, ref iNowPos, 30);		//競走名副題
				tmpJV_RA.RaceInfo.Kakko = GetSubstring(Buff, ref iNowPos, 30);		//競走名カッコ内
				tmpJV_RA.RaceInfo.HondaiEng = GetSubstring(Buff, ref iNowPos, 120);	//競走名本題欧字
				tmpJV_RA.RaceInfo.FukudaiEng = GetSubstring(Buff, ref iNowPos, 120);	//競走名副題欧字
				tmpJV_RA.RaceInfo.KakkoEng = GetSubstring(Buff, ref iNowPos, 120);	//競走名カッコ内欧字
				tmpJV_RA.RaceInfo.Ryakusyo10 = GetSubstring(Buff, ref iNowPos, 10);	//競走名略称１０文字
				tmpJV_RA.RaceInfo.Ryakusyo6 = GetSubstring(Buff, ref iNowPos, 6);		//競走名略称６文字
				tmpJV_RA.RaceInfo.Ryakusyo3 = GetSubstring(Buff, ref iNowPos, 3);		//競走名略称３文字
				tmpJV_RA.RaceInfo.Kubun = GetSubstring(Buff, ref iNowPos, 1);			//競走名区分
				tmpJV_RA.RaceInfo.Nkai = GetSubstring(Buff, ref iNowPos, 3);			//重賞回次[第××回]
				tmpJV_RA.GradeCD = GetSubstring(Buff, ref iNowPos, 1);				//グレードコード
				tmpJV_RA.GradeCDBefore = GetSubstring(Buff, ref iNowPos, 1);			//変更前グレードコード

				tmpJV_RA.JyokenInfo.SyubetuCD = GetSubstring(Buff, ref iNowPos, 2);			//競走種別コード
				tmpJV_RA.JyokenInfo.KigoCD = GetSubstring(Buff, ref iNowPos, 3);			//競走記号コード
				tmpJV_RA.JyokenInfo.JyuryoCD = GetSubstring(Buff, ref iNowPos, 1);			//重量種別コード

				// Each array is created fresh per record so no element carries over from the
				// previous race.
				tmpJV_RA.JyokenInfo.JyokenCD = new string[5];
				for (i = 0; i <= 4; i++)
				{
					tmpJV_RA.JyokenInfo.JyokenCD[i] = GetSubstring(Buff, ref iNowPos, 3);	//競走条件コード
				}

				tmpJV_RA.JyokenName = GetSubstring(Buff, ref iNowPos, 30);	//競走条件名称
				tmpJV_RA.Kyori = GetSubstring(Buff, ref iNowPos, 4);			//距離
				tmpJV_RA.KyoriBefore = GetSubstring(Buff, ref iNowPos, 4);	//変更前距離
				tmpJV_RA.TrackCD = GetSubstring(Buff, ref iNowPos, 2);		//トラックコード
				tmpJV_RA.TrackCDBefore = GetSubstring(Buff, ref iNowPos, 2);	//変更前トラックコード
				tmpJV_RA.CourseKubunCD = GetSubstring(Buff, ref iNowPos, 2);	//コース区分
				tmpJV_RA.CourseKubunCDBefore = GetSubstring(Buff, ref iNowPos, 2);//変更前コース区分

				tmpJV_RA.Honsyokin = new string[7];
				for (i = 0; i <= 6; i++)
				{
					tmpJV_RA.Honsyokin[i] = GetSubstring(Buff, ref iNowPos, 8);//本賞金
				}

				tmpJV_RA.HonsyokinBefore = new string[5];
				for (i = 0; i <= 4; i++)
				{
					tmpJV_RA.HonsyokinBefore[i] = GetSubstring(Buff, ref iNowPos, 8);
				}

				tmpJV_RA.Fukasyokin = new string[5];
				for (i = 0; i <= 4; i++)
				{
					tmpJV_RA.Fukasyokin[i] = GetSubstring(Buff, ref iNowPos, 8);
				}

				tmpJV_RA.FukasyokinBefore = new string[3];
				for (i = 0; i <= 2; i++)
				{
					tmpJV_RA.FukasyokinBefore[i] = GetSubstring(Buff, ref iNowPos, 8);
				}

				tmpJV_RA.HassoTime = GetSubstring(Buff, ref iNowPos, 4);			//発走時刻
				tmpJV_RA.HassoTimeBefore = GetSubstring(Buff, ref iNowPos, 4);		//変更前発走時刻
				tmpJV_RA.TorokuTosu = GetSubstring(Buff, ref iNowPos, 2);			//登録頭数
				tmpJV_RA.SyussoTosu = GetSubstring(Buff, ref iNowPos, 2);				//出走頭数
				tmpJV_RA.NyusenTosu = GetSubstring(Buff, ref iNowPos, 2);				//入線頭数
				tmpJV_RA.TenkoBaba.TenkoCD = GetSubstring(Buff, ref iNowPos, 1);		//天候コード
				tmpJV_RA.TenkoBaba.SibaBabaCD = GetSubstring(Buff, ref iNowPos, 1);	//芝馬場状態コード
				tmpJV_RA.TenkoBaba.DirtBabaCD = GetSubstring(Buff, ref iNowPos, 1);	//ダート馬場状態コード

				tmpJV_RA.LapTime = new string[25];
				for (i = 0; i <= 24; i++)
				{
					tmpJV_RA.LapTime[i] = GetSubstring(Buff, ref iNowPos, 3);	//ラップタイム
				}
				tmpJV_RA.SyogaiMileTime = GetSubstring(Buff, ref iNowPos, 4);	//障害マイルタイム
				tmpJV_RA.HaronTimeS3 = GetSubstring(Buff, ref iNowPos, 3);	//前３ハロンタイム
				tmpJV_RA.HaronTimeS4 = GetSubstring(Buff, ref iNowPos, 3);	//前４ハロンタイム
				tmpJV_RA.HaronTimeL3 = GetSubstring(Buff, ref iNowPos, 3);	//後３ハロンタイム
				tmpJV_RA.HaronTimeL4 = GetSubstring(Buff, ref iNowPos, 3);	//後４ハロンタイム

				// Each corner block is 1 corner character, 1 lap-count character and a
				// 70-character position string, 72 in all.
				tmpJV_RA.CornerInfo = new JVData.JVLink_Stluct.CORNER_INFO[4];
				for (i = 0; i <= 3; i++)
				{
					tmpJV_RA.CornerInfo[i].Corner = GetSubstring(Buff, ref iNowPos, 1);	//コーナー
					tmpJV_RA.CornerInfo[i].Syukaisu = GetSubstring(Buff, ref iNowPos, 1);	//周回数
					tmpJV_RA.CornerInfo[i].Jyuni = GetSubstring(Buff, ref iNowPos, 70);	//コーナー通過順位
				}
				tmpJV_RA.RecordUpKubun = GetSubstring(Buff, ref iNowPos, 1);		//レコード更新区分
				tmpJV_RA.crlf = GetSubstring(Buff, ref iNowPos, 2);			//ＣＲ＋ＬＦ
				return (true);
			}
			catch (Exception ex)
			{
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm2.cs:[SetData_RA関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
				return (false);
			}
		}

		//レース詳細データの更新
		private bool SB02_RACEUpdate(JVData.JVLink_Stluct.JV_RA_RACE tmpJV_RA, string strFromDateDB)
		{
			string strMakeDate = string.Empty;

			// A データ区分 of 0 returns true before any change, so such records neither add nor alter
			// rows. int.Parse sits outside the try, and a non-numeric value throws to
			// JVReadingRA's catch, which returns false.
			if (int.Parse(tmpJV_RA.head.DataKubun) == 0)
			{
				return (true);
			}

			try
			{
				//レコードID
				strMakeDate = tmpJV_RA.head.MakeDate.Year + tmpJV_RA.head.MakeDate.Month + tmpJV_RA.head.MakeDate.Day;

				//表示だけ
				string strDate = tmpJV_RA.id.Year + tmpJV_RA.id.MonthDay;
				// Each merged race is echoed with its yyyyMMdd date and race number.
				rtbData.AppendText("開催年月日：レース番号[" + strDate + ":No" + tmpJV_RA.id.RaceNum + "]--->発走時間データ受信\r\n");
				rtbData.ScrollToCaret();

				//存在チェック
				DataRow[] rows = m_dsRace.Tables["T02_Race"].Select();
				bool bFind = false;
				int i;
				for (i = 0; i < rows.Length; i++)
				{
					if (rows[i]["開催年"].ToString() == tmpJV_RA.id.Year
						&& string.Format("{0:0000}", int.Parse(rows[i]["開催月日"].ToString())) == tmpJV_RA.id.MonthDay
						&& string.Format("{0:00}", int.Parse(rows[i]["競馬場コード"].ToString())) == tmpJV_RA.id.JyoCD
						&& string.Format("{0:00}", int.Parse(rows[i]["開催回"].ToString())) == tmpJV_RA.id.Kaiji
						&& string.Format("{0:00}", int.Parse(rows[i]["開催日目"].ToString())) == tmpJV_RA.id.Nichiji
						&& string.Format("{0:00}", int.Parse(rows[i]["レース番号"].ToString())) == tmpJV_RA.id.RaceNum)
					{
						bFind = true;
						break;
					}
				}

				if (bFind)
				{
					// An existing race row is overwritten in every column from the record, whether
					// or not the values differ.
					rows[i]["データ区分"] = tmpJV_RA.head.DataKubun;
					rows[i]["データ作成年月日"] = strMakeDate;
					rows[i]["開催年"] = tmpJV_RA.id.Year;
					rows[i]["開催月日"] = tmpJV_RA.id.MonthDay;
					rows[i]["競馬場コード"] = tmpJV_RA.id.JyoCD;
					rows[i]["開催回"] = tmpJV_RA.id.Kaiji;
					rows[i]["開催日目"] = tmpJV_RA.id.Nichiji;
					rows[i]["レース番号"] = tmpJV_RA.id.RaceNum;

					rows[i]["曜日コード"] = tmpJV_RA.RaceInfo.YoubiCD;
					rows[i]["特別競走番号"] = tmpJV_RA.RaceInfo.TokuNum;
					rows[i]["競走名本題"] = tmpJV_RA.RaceInfo.Hondai;
					rows[i]["競走名副題"] = tmpJV_RA.RaceInfo.Fukudai;
					rows[i]["競走名カッコ内"] = tmpJV_RA.RaceInfo.Kakko;
					rows[i]["競走名本題欧字"] = tmpJV_RA.RaceInfo.HondaiEng;
					rows[i]["競走名副題欧字"] = tmpJV_RA.RaceInfo.FukudaiEng;
					rows[i]["競走名カッコ内欧字"] = tmpJV_RA.RaceInfo.KakkoEng;
					rows[i]["競走名略称10文字"] = tmpJV_RA.RaceInfo.Ryakusyo10;
					rows[i]["競走名略称6文字"] = tmpJV_RA.RaceInfo.Ryakusyo6;
					rows[i]["競走名略称3文字"] = tmpJV_RA.RaceInfo.Ryakusyo3;
					rows[i]["競走名区分"] = tmpJV_RA.RaceInfo.Kubun;
					rows[i]["重賞回次"] = tmpJV_RA.RaceInfo.Nkai;
					rows[i]["グレードコード"] = tmpJV_RA.GradeCD;
					rows[i]["変更前グレードコード"] = tmpJV_RA.GradeCDBefore;

					rows[i]["競走種別コード"] = tmpJV_RA.JyokenInfo.SyubetuCD;
					rows[i]["競走記号コード"] = tmpJV_RA.JyokenInfo.KigoCD;
					rows[i]["重量種別コード"] = tmpJV_RA.JyokenInfo.JyuryoCD;
					rows[i]["J2歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[0];
					rows[i]["J3歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[1];
					rows[i]["J4歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[2];
					rows[i]["J5歳以上条件"] = tmpJV_RA.JyokenInfo.JyokenCD[3];
					// The next switch stores J6 code "016" as "015" and "010" as "009" in 競走条件コード,
					// and copies any other value unchanged.
					rows[i]["J6最若年条件"] = tmpJV_RA.JyokenInfo.JyokenCD[4];
					//競走条件コード　J6と一緒になるなら記入しなくて良い
					switch (tmpJV_RA.JyokenInfo.JyokenCD[4])
					{
						case "016":
							rows[i]["競走条件コード"] = "015";
							break;
						case "010":
							rows[i]["競走条件コード"] = "009";
							break;
						default:
							rows[i]["競走条件コード"] = tmpJV_RA.JyokenInfo.JyokenCD[4];
							break;
					}
					rows[i]["競走条件名称"] = tmpJV_RA.JyokenName;
					rows[i]["距離"] = tmpJV_RA.Kyori;
					rows[i]["変更前距離"] = tmpJV_RA.KyoriBefore;
					// Track codes 23, 24 and 29 are classed ダ and every other code 芝; the same
					// test below picks the dirt or the turf condition code for 馬場状態コード.
					rows[i]["トラックコード"] = tmpJV_RA.TrackCD;
					switch (tmpJV_RA.TrackCD)
					{
						case "23":
						case "24":
						case "29":
							rows[i]["芝ダ区分"] = "ダ";
							break;
						default:
							rows[i]["芝ダ区分"] = "芝";
							break;
					}
					rows[i]["変更前トラックコード"] = tmpJV_RA.TrackCDBefore;
					rows[i]["コース区分"] = tmpJV_RA.CourseKubunCD;
					rows[i]["変更前コース区分"] = tmpJV_RA.CourseKubunCDBefore;
					rows[i]["本賞金１"] = tmpJV_RA.Honsyokin[0];
					rows[i]["本賞金２"] = tmpJV_RA.Honsyokin[1];
					rows[i]["本賞金３"] = tmpJV_RA.Honsyokin[2];
					rows[i]["本賞金４"] = tmpJV_RA.Honsyokin[3];
					rows[i]["本賞金５"] = tmpJV_RA.Honsyokin[4];
					rows[i]["本賞金６"] = tmpJV_RA.Honsyokin[5];
					rows[i]["本賞金７"] = tmpJV_RA.Honsyokin[6];
					rows[i]["付加賞金１"] = tmpJV_RA.Fukasyokin[0];
					rows[i]["付加賞金２"] = tmpJV_RA.Fukasyokin[1];
					rows[i]["付加賞金３"] = tmpJV_RA.Fukasyokin[2];
					rows[i]["付加賞金４"] = tmpJV_RA.Fukasyokin[3];
					rows[i]["付加賞金５"] = tmpJV_RA.Fukasyokin[4];

					rows[i]["発走時刻"] = tmpJV_RA.HassoTime;
					rows[i]["変更前発走時刻"] = tmpJV_RA.HassoTimeBefore;
					rows[i]["登録頭数"] = tmpJV_RA.TorokuTosu;
					rows[i]["出走頭数"] = tmpJV_RA.SyussoTosu;
					rows[i]["入線頭数"] = tmpJV_RA.NyusenTosu;

					rows[i]["天候コード"] = tmpJV_RA.TenkoBaba.TenkoCD;
					rows[i]["芝馬場状態コード"] = tmpJV_RA.TenkoBaba.SibaBabaCD;
					rows[i]["ダート馬場状態コード"] = tmpJV_RA.TenkoBaba.DirtBabaCD;
					switch (tmpJV_RA.TrackCD)
					{
						case "23":
						case "24":
						case "29":
							rows[i]["馬場状態コード"] = tmpJV_RA.TenkoBaba.DirtBabaCD;
							break;
						default:
							rows[i]["馬場状態コード"] = tmpJV_RA.TenkoBaba.SibaBabaCD;
							break;
					}
					//ラップタイム
					string strLapTime = string.Empty;
					// Each LapTime element is already a string, so the numeric format leaves it
					// unchanged and the column receives the 25 three-character values joined into
					// 75 characters.
					for (int k = 0; k <= 24; k++)
					{
						strLapTime += string.Format("{0:000}", tmpJV_RA.LapTime[k]);
					}
					rows[i]["ラップタイム"] = strLapTime;

					rows[i]["障害マイルタイム"] = tmpJV_RA.SyogaiMileTime;
					rows[i]["前３ハロンタイム"] = tmpJV_RA.HaronTimeS3;
					rows[i]["前４ハロンタイム"] = tmpJV_RA.HaronTimeS4;
					rows[i]["後３ハロンタイム"] = tmpJV_RA.HaronTimeL3;
					rows[i]["後４ハロンタイム"] = tmpJV_RA.HaronTimeL4;
					// Each corner column is the corner character, the lap-count character and the
					// 70-character position string joined, 72 characters.
					rows[i]["コーナー通過順位1"] = tmpJV_RA.CornerInfo[0].Corner + tmpJV_RA.CornerInfo[0].Syukaisu + tmpJV_RA.CornerInfo[0].Jyuni;
					rows[i]["コーナー通過順位2"] = tmpJV_RA.CornerInfo[1].Corner + tmpJV_RA.CornerInfo[1].Syukaisu + tmpJV_RA.CornerInfo[1].Jyuni;
					rows[i]["コーナー通過順位3"] = tmpJV_RA.CornerInfo[2].Corner + tmpJV_RA.CornerInfo[2].Syukaisu + tmpJV_RA.CornerInfo[2].Jyuni;
					rows[i]["コーナー通過順位4"] = tmpJV_RA.CornerInfo[3].Corner + tmpJV_RA.CornerInfo[3].Syukaisu + tmpJV_RA.CornerInfo[3].Jyuni;
					rows[i]["レコード更新区分"] = tmpJV_RA.RecordUpKubun;
				}
				//存在しない場合
				else
				{
					// A race not yet in the table gets a new row filled by the same rules as the
					// update branch above.
					DataRow newRow = m_dsRace.Tables["T02_Race"].NewRow();
					newRow["データ区分"] = tmpJV_RA.head.DataKubun;
					newRow["データ作成年月日"] = strMakeDate;
					newRow["開催年"] = tmpJV_RA.id.Year;
					newRow["開催月日"] = tmpJV_RA.id.MonthDay;
					newRow["競馬場コード"] = tmpJV_RA.id.JyoCD;
					newRow["開催回"] = tmpJV_RA.id.Kaiji;
					newRow["開催日目"] = tmpJV_RA.id.Nichiji;
					newRow["レース番号"] = tmpJV_RA.id.RaceNum;
					newRow["曜日コード"] = tmpJV_RA.RaceInfo.YoubiCD;
					newRow["特別競走番号"] = tmpJV_RA.RaceInfo.TokuNum;
					newRow["競走名本題"] = tmpJV_RA.RaceInfo.Hondai;
					newRow["競走名副題"] = tmpJV_RA.RaceInfo.Fukudai;
					newRow["競走名カッコ内"] = tmpJV_RA.RaceInfo.Kakko;
					newRow["競走名本題欧字"] = tmpJV_RA.RaceInfo.HondaiEng;
					newRow["競走名副題欧字"] = tmpJV_RA.RaceInfo.FukudaiEng;
					newRow["競走名カッコ内欧字"] = tmpJV_RA.RaceInfo.KakkoEng;
					newRow["競走名略称10文字"] = tmpJV_RA.RaceInfo.Ryakusyo10;
					newRow["競走名略称6文字"] = tmpJV_RA.RaceInfo.Ryakusyo6;
					newRow["競走名略称3文字"] = tmpJV_RA.RaceInfo.Ryakusyo3;
					newRow["競走名区分"] = tmpJV_RA.RaceInfo.Kubun;
					newRow["重賞回次"] = tmpJV_RA.RaceInfo.Nkai;
					newRow["グレードコード"] = tmpJV_RA.GradeCD;
					newRow["変更前グレードコード"] = tmpJV_RA.GradeCDBefore;

					newRow["競走種別コード"] = tmpJV_RA.JyokenInfo.SyubetuCD;
					newRow["競走記号コード"] = tmpJV_RA.JyokenInfo.KigoCD;
					newRow["重量種別コード"] = tmpJV_RA.JyokenInfo.JyuryoCD;
					newRow["J2歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[0];
					newRow["J3歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[1];
					newRow["J4歳条件"] = tmpJV_RA.JyokenInfo.JyokenCD[2];
					newRow["J5歳以上条件"] = tmpJV_RA.JyokenInfo.JyokenCD[3];
					newRow["J6最若年条件"] = tmpJV_RA.JyokenInfo.JyokenCD[4];
					//競走条件コード　J6と一緒になるなら記入しなくて良い
					switch (tmpJV_RA.JyokenInfo.JyokenCD[4])
					{
						case "016":
							newRow["競走条件コード"] = "015";
							break;
						case "010":
							newRow["競走条件コード"] = "009";
							break;
						default:
							newRow["競走条件コード"] = tmpJV_RA.JyokenInfo.JyokenCD[4];
							break;
					}
					newRow["競走条件名称"] = tmpJV_RA.JyokenName;
					newRow["距離"] = tmpJV_RA.Kyori;
					newRow["変更前距離"] = tmpJV_RA.KyoriBefore;
					newRow["トラックコード"] = tmpJV_RA.TrackCD;
					switch (tmpJV_RA.TrackCD)
					{
						case "23":
						case "24":
						case "29":
							newRow["芝ダ区分"] = "ダ";
							break;
						default:
							newRow["芝ダ区分"] = "芝";
							break;
					}
					newRow["変更前トラックコード"] = tmpJV_RA.TrackCDBefore;
					newRow["コース区分"] = tmpJV_RA.CourseKubunCD;
					newRow["変更前コース区分"] = tmpJV_RA.CourseKubunCDBefore;
					newRow["本賞金１"] = tmpJV_RA.Honsyokin[0];
					newRow["本賞金２"] = tmpJV_RA.Honsyokin[1];
					newRow["本賞金３"] = tmpJV_RA.Honsyokin[2];
					newRow["本賞金４"] = tmpJV_RA.Honsyokin[3];
					newRow["本賞金５"] = tmpJV_RA.Honsyokin[4];
					newRow["本賞金６"] = tmpJV_RA.Honsyokin[5];
					newRow["本賞金７"] = tmpJV_RA.Honsyokin[6];
					newRow["付加賞金１"] = tmpJV_RA.Fukasyokin[0];
					newRow["付加賞金２"] = tmpJV_RA.Fukasyokin[1];
					newRow["付加賞金３"] = tmpJV_RA.Fukasyokin[2];
					newRow["付加賞金４"] = tmpJV_RA.Fukasyokin[3];
					newRow["付加賞金５"] = tmpJV_RA.Fukasyokin[4];

					newRow["発走時刻"] = tmpJV_RA.HassoTime;
					newRow["変更前発走時刻"] = tmpJV_RA.HassoTimeBefore;
					newRow["登録頭数"] = tmpJV_RA.TorokuTosu;
					newRow["出走頭数"] = tmpJV_RA.SyussoTosu;
					newRow["入線頭数"] = tmpJV_RA.NyusenTosu;

					newRow["天候コード"] = tmpJV_RA.TenkoBaba.TenkoCD;
					newRow["芝馬場状態コード"] = tmpJV_RA.TenkoBaba.SibaBabaCD;
					newRow["ダート馬場状態コード"] = tmpJV_RA.TenkoBaba.DirtBabaCD;
					switch (tmpJV_RA.TrackCD)
					{
						case "23":
						case "24":
						case "29":
							newRow["馬場状態コード"] = tmpJV_RA.TenkoBaba.DirtBabaCD;
							break;
						default:
							newRow["馬場状態コード"] = tmpJV_RA.TenkoBaba.SibaBabaCD;
							break;
					}
					//ラップタイム
					string strLapTime = string.Empty;
					for (i = 0; i <= 24; i++)
					{
						strLapTime += string.Format("{0:000}", tmpJV_RA.LapTime[i]);
					}
					newRow["ラップタイム"] = strLapTime;

					newRow["障害マイルタイム"] = tmpJV_RA.SyogaiMileTime;
					newRow["前３ハロンタイム"] = tmpJV_RA.HaronTimeS3;
					newRow["前４ハロンタイム"] = tmpJV_RA.HaronTimeS4;
					newRow["後３ハロンタイム"] = tmpJV_RA.HaronTimeL3;
					newRow["後４ハロンタイム"] = tmpJV_RA.HaronTimeL4;
					newRow["コーナー通過順位1"] = tmpJV_RA.CornerInfo[0].Corner + tmpJV_RA.CornerInfo[0].Syukaisu + tmpJV_RA.CornerInfo[0].Jyuni;
					newRow["コーナー通過順位2"] = tmpJV_RA.CornerInfo[1].Corner + tmpJV_RA.CornerInfo[1].Syukaisu + tmpJV_RA.CornerInfo[1].Jyuni;
					newRow["コーナー通過順位3"] = tmpJV_RA.CornerInfo[2].Corner + tmpJV_RA.CornerInfo[2].Syukaisu + tmpJV_RA.CornerInfo[2].Jyuni;
					newRow["コーナー通過順位4"] = tmpJV_RA.CornerInfo[3].Corner + tmpJV_RA.CornerInfo[3].Syukaisu + tmpJV_RA.CornerInfo[3].Jyuni;
					newRow["レコード更新区分"] = tmpJV_RA.RecordUpKubun;

					// The row stays Added until JVReadingRA's date check allows the adapter
					// update.
					m_dsRace.Tables["T02_Race"].Rows.Add(newRow);
				}
				return true;
			}
			catch (Exception ex)
			{
				// The error is logged and shown, and returning false makes JVReadingRA stop the
				// read without writing.
				rtbData.AppendText("０２．詳細レースDB更新処理エラー \r\n" + ex.ToString());
				using (LogWriter log = new LogWriter())
				{
					log.WriteLogFileSysError("PELDETROMainForm.cs:[SB02_RACEUpdate関数]" + Environment.NewLine + ex.ToString());
				}
				MessageBox.Show(ex.Message);
				return (false);
			}
		}

		//Stop用の始まり
		//コントロールの有効、無効
		private void SetControlEnabledStatus(bool bEnabled)
		{
			//クローズorキャンセル
			this.ControlBox = bEnabled;

			//開催スケジュール取得
			_buttonSchedule.Enabled = bEnabled;
			//スケジュールリスト
			_listBoxSchedule.Enabled = bEnabled;
			//全開催全レース選択
			_buttonAllSelect.Enabled = bEnabled;
			//１２レース選択
			_button12Select.Enabled = bEnabled;
			//全開催全レース解除
			_buttonAllCancellation.Enabled = bEnabled;
			//１２レース解除
			_button12Cancellation.Enabled = bEnabled;
			//分割リスト
			_listBoxSelectedRace.Enabled = bEnabled;
			//レース番号
			m_checkedlistBoxRaceNo.Enabled = bEnabled;
			//今週発馬表時刻
			checkBoxHassoTime.Enabled = bEnabled;
			//ダウンロード開始
			_buttonDataGet.Enabled = bEnabled;
			//JV-Link認証キー...
			_buttonJVInit.Enabled = bEnabled;
			//閉じる
			_buttonOK.Enabled = bEnabled;
		}
		//Stop用の終わり

		#region "Windows フォーム デザイナで生成されたコード "

		protected override void Dispose(bool disposing)
		{
			// Disposes the designer's components container when called from Dispose(); the JV-Link
			// control is in Controls and is disposed with the form by the base class.
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		//注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
		//Windows フォーム デザイナを使用して変更してください。 
		//コード エディタは使用しないでください。
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PELDETROMainForm));
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			checkBoxHassoTime = new CheckBox();
			this._button12Cancellation = new System.Windows.Forms.Button();
			this._button12Select = new System.Windows.Forms.Button();
			this.m_checkedlistBoxRaceNo = new System.Windows.Forms.CheckedListBox();
			this._buttonAllCancellation = new System.Windows.Forms.Button();
			this._buttonAllSelect = new System.Windows.Forms.Button();
			this._listBoxSelectedRace = new System.Windows.Forms.ListBox();
			this._listBoxSchedule = new System.Windows.Forms.ListBox();
			this._buttonSchedule = new System.Windows.Forms.Button();
			this._buttonDataGet = new System.Windows.Forms.Button();
			this.rtbData = new RichTextBox();
			this._buttonOK = new System.Windows.Forms.Button();
			this._buttonJVInit = new System.Windows.Forms.Button();
			this.axJVLink1 = new AxJVDTLabLib.AxJVLink();
			this.groupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.axJVLink1)).BeginInit();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right));
			this.groupBox1.Controls.Add(checkBoxHassoTime);
			this.groupBox1.Controls.Add(this._button12Cancellation);
			this.groupBox1.Controls.Add(this._button12Select);
			this.groupBox1.Controls.Add(this.m_checkedlistBoxRaceNo);
			this.groupBox1.Controls.Add(this._buttonAllCancellation);
			this.groupBox1.Controls.Add(this._buttonAllSelect);
			this.groupBox1.Controls.Add(this._listBoxSelectedRace);
			this.groupBox1.Controls.Add(this._listBoxSchedule);
			this.groupBox1.Controls.Add(this._buttonSchedule);
			this.groupBox1.Controls.Add(this._buttonDataGet);
			this.groupBox1.Location = new System.Drawing.Point(12, 12);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(590, 245);
			this.groupBox1.TabIndex = 18;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "開催スケジュール：";
			// 
			// checkBoxHassoTime
			// 
			checkBoxHassoTime.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			checkBoxHassoTime.AutoSize = true;
			checkBoxHassoTime.Location = new Point(247, 213);
			checkBoxHassoTime.Name = "checkBoxHassoTime";
			checkBoxHassoTime.Size = new Size(148, 16);
			checkBoxHassoTime.TabIndex = 20;
			checkBoxHassoTime.Text = "今週発走時間も取得する";
			checkBoxHassoTime.UseVisualStyleBackColor = true;
			checkBoxHassoTime.Visible = false;
			// 
			// _button12Cancellation
			// 
			this._button12Cancellation.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._button12Cancellation.Location = new System.Drawing.Point(397, 42);
			this._button12Cancellation.Name = "_button12Cancellation";
			this._button12Cancellation.Size = new System.Drawing.Size(116, 23);
			this._button12Cancellation.TabIndex = 19;
			this._button12Cancellation.Text = "１２レース解除";
			this._button12Cancellation.UseVisualStyleBackColor = true;
			this._button12Cancellation.Click += new System.EventHandler(this._button12Cancellation_Click);
			// 
			// _button12Select
			// 
			this._button12Select.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._button12Select.Location = new System.Drawing.Point(397, 13);
			this._button12Select.Name = "_button12Select";
			this._button12Select.Size = new System.Drawing.Size(116, 23);
			this._button12Select.TabIndex = 18;
			this._button12Select.Text = "１２レース選択";
			this._button12Select.UseVisualStyleBackColor = true;
			this._button12Select.Click += new System.EventHandler(this._button12Select_Click);
			// 
			// m_checkedlistBoxRaceNo
			// 
			this.m_checkedlistBoxRaceNo.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this.m_checkedlistBoxRaceNo.CheckOnClick = true;
			this.m_checkedlistBoxRaceNo.FormattingEnabled = true;
			this.m_checkedlistBoxRaceNo.Items.AddRange(new object[] {
            "1",
            "2",
            "3",
            "4",
            "5",
            "6",
            "7",
            "8",
            "9",
            "10",
            "11",
            "12"});
			this.m_checkedlistBoxRaceNo.Location = new System.Drawing.Point(533, 14);
			this.m_checkedlistBoxRaceNo.Name = "m_checkedlistBoxRaceNo";
			this.m_checkedlistBoxRaceNo.Size = new System.Drawing.Size(51, 186);
			this.m_checkedlistBoxRaceNo.TabIndex = 17;
			// 
			// _buttonAllCancellation
			// 
			this._buttonAllCancellation.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._buttonAllCancellation.Location = new System.Drawing.Point(256, 42);
			this._buttonAllCancellation.Name = "_buttonAllCancellation";
			this._buttonAllCancellation.Size = new System.Drawing.Size(116, 23);
			this._buttonAllCancellation.TabIndex = 4;
			this._buttonAllCancellation.Text = "全開催全レース解除";
			this._buttonAllCancellation.UseVisualStyleBackColor = true;
			this._buttonAllCancellation.Click += new System.EventHandler(this._buttonAllCancellation_Click);
			// 
			// _buttonAllSelect
			// 
			this._buttonAllSelect.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._buttonAllSelect.Location = new System.Drawing.Point(256, 13);
			this._buttonAllSelect.Name = "_buttonAllSelect";
			this._buttonAllSelect.Size = new System.Drawing.Size(116, 23);
			this._buttonAllSelect.TabIndex = 3;
			this._buttonAllSelect.Text = "全開催全レース選択";
			this._buttonAllSelect.UseVisualStyleBackColor = true;
			this._buttonAllSelect.Click += new System.EventHandler(this._buttonAllSelect_Click);
			// 
			// _listBoxSelectedRace
			// 
			this._listBoxSelectedRace.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._listBoxSelectedRace.FormattingEnabled = true;
			this._listBoxSelectedRace.ItemHeight = 12;
			this._listBoxSelectedRace.Location = new System.Drawing.Point(233, 76);
			this._listBoxSelectedRace.Name = "_listBoxSelectedRace";
			this._listBoxSelectedRace.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
			this._listBoxSelectedRace.Size = new System.Drawing.Size(294, 124);
			this._listBoxSelectedRace.TabIndex = 6;
			// 
			// _listBoxSchedule
			// 
			this._listBoxSchedule.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
			this._listBoxSchedule.FormattingEnabled = true;
			this._listBoxSchedule.ItemHeight = 12;
			this._listBoxSchedule.Location = new System.Drawing.Point(6, 42);
			this._listBoxSchedule.Name = "_listBoxSchedule";
			this._listBoxSchedule.Size = new System.Drawing.Size(221, 196);
			this._listBoxSchedule.TabIndex = 2;
			this._listBoxSchedule.Click += new System.EventHandler(this._listBoxSchedule_Click);
			// 
			// _buttonSchedule
			// 
			this._buttonSchedule.Location = new System.Drawing.Point(6, 13);
			this._buttonSchedule.Name = "_buttonSchedule";
			this._buttonSchedule.Size = new System.Drawing.Size(221, 23);
			this._buttonSchedule.TabIndex = 1;
			this._buttonSchedule.Text = "JRA VANからｽｹｼﾞｭｰﾙ取得・更新";
			this._buttonSchedule.UseVisualStyleBackColor = true;
			this._buttonSchedule.Click += new System.EventHandler(this._buttonSchedule_Click);
			// 
			// _buttonDataGet
			// 
			this._buttonDataGet.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this._buttonDataGet.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this._buttonDataGet.Location = new System.Drawing.Point(411, 206);
			this._buttonDataGet.Name = "_buttonDataGet";
			this._buttonDataGet.Size = new System.Drawing.Size(173, 34);
			this._buttonDataGet.TabIndex = 8;
			this._buttonDataGet.Text = "Data取得";
			this._buttonDataGet.UseVisualStyleBackColor = true;
			this._buttonDataGet.Click += new System.EventHandler(this._buttonDataGet_Click);
			// 
			// rtbData
			// 
			this.rtbData.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.rtbData.Location = new System.Drawing.Point(12, 263);
			this.rtbData.Name = "rtbData";
			this.rtbData.ReadOnly = true;
			this.rtbData.ScrollBars = RichTextBoxScrollBars.Vertical;
			this.rtbData.Size = new System.Drawing.Size(590, 194);
			this.rtbData.TabIndex = 17;
			this.rtbData.TabStop = false;
			this.rtbData.Text = Properties.Resources.Site0_Title;
			this.rtbData.WordWrap = false;
			// 
			// _buttonOK
			// 
			this._buttonOK.Anchor = ((AnchorStyles)(AnchorStyles.Bottom | AnchorStyles.Right));
			this._buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._buttonOK.Location = new System.Drawing.Point(516, 463);
			this._buttonOK.Name = "_buttonOK";
			this._buttonOK.Size = new System.Drawing.Size(86, 40);
			this._buttonOK.TabIndex = 0;
			this._buttonOK.Text = "閉じる";
			this._buttonOK.UseVisualStyleBackColor = true;
			this._buttonOK.Click += new System.EventHandler(this._buttonOK_Click);
			// 
			// _buttonJVInit
			// 
			this._buttonJVInit.Anchor = ((AnchorStyles)(AnchorStyles.Bottom | AnchorStyles.Left));
			this._buttonJVInit.Location = new System.Drawing.Point(12, 463);
			this._buttonJVInit.Name = "_buttonJVInit";
			this._buttonJVInit.Size = new System.Drawing.Size(122, 40);
			this._buttonJVInit.TabIndex = 10;
			this._buttonJVInit.Text = "JV-Link認証キー...";
			this._buttonJVInit.UseVisualStyleBackColor = true;
			this._buttonJVInit.Click += new System.EventHandler(this._buttonJVInit_Click);
			// 
			// axJVLink1
			// 
			this.axJVLink1.Enabled = true;
			this.axJVLink1.Location = new System.Drawing.Point(284, 473);
			this.axJVLink1.Name = "axJVLink1";
			this.axJVLink1.OcxState = ((AxHost.State)(resources.GetObject("axJVLink1.OcxState")));
			this.axJVLink1.Size = new System.Drawing.Size(192, 192);
			this.axJVLink1.TabIndex = 19;
			// 
			// PELDETROMainForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(614, 515);
			this.Controls.Add(this.axJVLink1);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.rtbData);
			this.Controls.Add(this._buttonOK);
			this.Controls.Add(this._buttonJVInit);
			this.MinimumSize = new System.Drawing.Size(580, 504);
			this.Name = "PELDETROMainForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "JVData取得画面";
			this.Load += new System.EventHandler(this.PELDETROMainForm_Load);
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.axJVLink1)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion
	}
}
