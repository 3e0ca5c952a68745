/*
 * Declares value-type structures for JV-Data schedule, race and odds records, and a fixed-width
 * parser that fills the odds record from one line of text. Every field is a string cut straight
 * from the line, so numbers keep their leading zeros and callers must parse them. SetData_O1 walks
 * the line with one position counter that the private Cut helper both reads and advances, so the
 * order of its statements is the record layout. Fields the structure does not keep are passed over
 * by adding their width to the counter.
 */
namespace Friend.JVData
{
    /// <summary>
    /// JV-Data のレコード構造体（SetData_YS、SetData_RA、SetData_O1 が埋める項目）
    /// </summary>
    public static class JVLink_Stluct
    {
        public struct YMD
        {
            public string Year;
            public string Month;
            public string Day;
        }

        public struct MDHM
        {
            public string Month;
            public string Day;
            public string Hour;
            public string Minute;
        }

        /// <summary>
        /// In SetData_O1 this header takes the first 11 characters: 2 for the record kind, 1 for
        /// the data division and 8 for the creation date.
        /// </summary>
        public struct RECORD_ID
        {
            public string RecordSpec;   //レコード種別
            public string DataKubun;    //データ区分
            public YMD MakeDate;        //データ作成年月日
        }

        /// <summary>
        /// SetData_O1 cuts these six fields from characters 11 to 27: widths 4, 4, 2, 2, 2 and 2.
        /// </summary>
        public struct RACE_ID
        {
            public string Year;         //開催年
            public string MonthDay;     //開催月日
            public string JyoCD;        //競馬場コード
            public string Kaiji;        //開催回
            public string Nichiji;      //開催日目
            public string RaceNum;      //レース番号
        }

        public struct JYUSYO_INFO
        {
            public string TokuNum;
            public string Hondai;
            public string Ryakusyo10;
            public string Ryakusyo6;
            public string Ryakusyo3;
            public string Nkai;
            public string GradeCD;
            public string SyubetuCD;
            public string KigoCD;
            public string JyuryoCD;
            public string Kyori;
            public string TrackCD;
        }

        //開催スケジュール
        public struct JV_YS_SCHEDULE
        {
            public RECORD_ID head;
            public RACE_ID id;
            public string YoubiCD;
            public JYUSYO_INFO[] JyusyoInfo;
            public string crlf;
        }

        public struct RACE_INFO
        {
            public string YoubiCD;
            public string TokuNum;
            public string Hondai;
            public string Fukudai;
            public string Kakko;
            public string HondaiEng;
            public string FukudaiEng;
            public string KakkoEng;
            public string Ryakusyo10;
            public string Ryakusyo6;
            public string Ryakusyo3;
            public string Kubun;
            public string Nkai;
        }

        public struct RACE_JYOKEN
        {
            public string SyubetuCD;
            public string KigoCD;
            public string JyuryoCD;
            public string[] JyokenCD;
        }

        public struct TENKO_BABA_INFO
        {
            public string TenkoCD;
            public string SibaBabaCD;
            public string DirtBabaCD;
        }

        public struct CORNER_INFO
        {
            public string Corner;
            public string Syukaisu;
            public string Jyuni;
        }

        //レース詳細
        public struct JV_RA_RACE
        {
            public RECORD_ID head;
            public RACE_ID id;
            public RACE_INFO RaceInfo;
            public string GradeCD;
            public string GradeCDBefore;
            public RACE_JYOKEN JyokenInfo;
            public string JyokenName;
            public string Kyori;
            public string KyoriBefore;
            public string TrackCD;
            public string TrackCDBefore;
            public string CourseKubunCD;
            public string CourseKubunCDBefore;
            public string[] Honsyokin;
            public string[] HonsyokinBefore;
            public string[] Fukasyokin;
            public string[] FukasyokinBefore;
            public string HassoTime;
            public string HassoTimeBefore;
            public string TorokuTosu;
            public string SyussoTosu;
            public string NyusenTosu;
            public TENKO_BABA_INFO TenkoBaba;
            public string[] LapTime;
            public string SyogaiMileTime;
            public string HaronTimeS3;
            public string HaronTimeS4;
            public string HaronTimeL3;
            public string HaronTimeL4;
            public CORNER_INFO[] CornerInfo;
            public string RecordUpKubun;
            public string crlf;
        }

        public struct ODDS_TANSYO_INFO
        {
            public string Umaban;
            public string Odds;
            public string Ninki;
        }

        public struct ODDS_FUKUSYO_INFO
        {
            public string Umaban;
            public string OddsLow;
            public string OddsHigh;
            public string Ninki;
        }

        //オッズ（単複枠）
        public struct JV_O1_ODDS_TANFUKUWAKU
        {
            public RECORD_ID head;
            public RACE_ID id;
            public MDHM HappyoTime;
            public string TorokuTosu;
            public string SyussoTosu;
            public string TansyoFlag;
            public string FukusyoFlag;
            public string FukuChakuBaraiKey;
            /// <summary>
            /// SetData_O1 always allocates 28 entries here and 28 in the array below.
            /// </summary>
            public ODDS_TANSYO_INFO[] OddsTansyoInfo;
            public ODDS_FUKUSYO_INFO[] OddsFukusyoInfo;
            public string TotalHyosuTansyo;
            public string TotalHyosuFukusyo;
            public string crlf;
        }

        /// <summary>
        /// O1レコード（962文字）を構造体へ設定する。枠連の項目（フラグ1、36組×9）は読み飛ばす
        /// </summary>
        public static void SetData_O1(string Buff, ref JV_O1_ODDS_TANFUKUWAKU O1)
        {
            // Buff must hold the whole 962-character record. Each Cut calls Substring, so a
            // shorter line throws ArgumentOutOfRangeException and leaves O1 filled only up to the
            // failing field, since O1 is passed by ref.
            int iNowPos = 0;
            O1.head.RecordSpec = Cut(Buff, ref iNowPos, 2);
            O1.head.DataKubun = Cut(Buff, ref iNowPos, 1);
            O1.head.MakeDate.Year = Cut(Buff, ref iNowPos, 4);
            O1.head.MakeDate.Month = Cut(Buff, ref iNowPos, 2);
            O1.head.MakeDate.Day = Cut(Buff, ref iNowPos, 2);
            O1.id.Year = Cut(Buff, ref iNowPos, 4);
            O1.id.MonthDay = Cut(Buff, ref iNowPos, 4);
            O1.id.JyoCD = Cut(Buff, ref iNowPos, 2);
            O1.id.Kaiji = Cut(Buff, ref iNowPos, 2);
            O1.id.Nichiji = Cut(Buff, ref iNowPos, 2);
            O1.id.RaceNum = Cut(Buff, ref iNowPos, 2);
            // Announcement time takes characters 27 to 35, and the two head counts take 35 to 39.
            O1.HappyoTime.Month = Cut(Buff, ref iNowPos, 2);
            O1.HappyoTime.Day = Cut(Buff, ref iNowPos, 2);
            O1.HappyoTime.Hour = Cut(Buff, ref iNowPos, 2);
            O1.HappyoTime.Minute = Cut(Buff, ref iNowPos, 2);
            O1.TorokuTosu = Cut(Buff, ref iNowPos, 2);
            O1.SyussoTosu = Cut(Buff, ref iNowPos, 2);
            O1.TansyoFlag = Cut(Buff, ref iNowPos, 1);
            O1.FukusyoFlag = Cut(Buff, ref iNowPos, 1);
            // Skips one character (39 to 41 are the two flags, 41 is skipped). Cutting or omitting
            // this line would shift every later field; the payout key then sits at 42, leaving the
            // position at 43.
            iNowPos += 1;                                   //枠連発売フラグ
            O1.FukuChakuBaraiKey = Cut(Buff, ref iNowPos, 1);

            O1.OddsTansyoInfo = new ODDS_TANSYO_INFO[28];
            // The 28 slots of 8 characters (2 + 4 + 2) are read whatever SyussoTosu says, so the
            // walk never depends on the field size: 224 characters, moving from 43 to 267.
            for (int i = 0; i < 28; i++)
            {
                O1.OddsTansyoInfo[i].Umaban = Cut(Buff, ref iNowPos, 2);
                O1.OddsTansyoInfo[i].Odds = Cut(Buff, ref iNowPos, 4);
                O1.OddsTansyoInfo[i].Ninki = Cut(Buff, ref iNowPos, 2);
            }
            O1.OddsFukusyoInfo = new ODDS_FUKUSYO_INFO[28];
            // 28 slots of 12 characters (2 + 4 + 4 + 2), 336 in all, move the position from 267 to
            // 603.
            for (int i = 0; i < 28; i++)
            {
                O1.OddsFukusyoInfo[i].Umaban = Cut(Buff, ref iNowPos, 2);
                O1.OddsFukusyoInfo[i].OddsLow = Cut(Buff, ref iNowPos, 4);
                O1.OddsFukusyoInfo[i].OddsHigh = Cut(Buff, ref iNowPos, 4);
                O1.OddsFukusyoInfo[i].Ninki = Cut(Buff, ref iNowPos, 2);
            }
            // 36 entries of 9 characters each, 324 in all, move the position from 603 to 927.
            iNowPos += 36 * 9;                              //枠連オッズ
            // The two 11-character totals take 927 to 949, the skip below takes 949 to 960, and
            // crlf takes 960 to 962, which is the full record length.
            O1.TotalHyosuTansyo = Cut(Buff, ref iNowPos, 11);
            O1.TotalHyosuFukusyo = Cut(Buff, ref iNowPos, 11);
            iNowPos += 11;                                  //枠連票数合計
            O1.crlf = Cut(Buff, ref iNowPos, 2);
        }

        /// <summary>
        /// Returns iLen characters from iNowPos and moves iNowPos past them, so successive calls
        /// read successive fields; at 0 with length 2 it returns characters 0 and 1 and leaves the
        /// position at 2. Widths count characters of the .NET string, not encoded bytes.
        /// </summary>
        private static string Cut(string Buff, ref int iNowPos, int iLen)
        {
            string strTemp = Buff.Substring(iNowPos, iLen);
            iNowPos += iLen;
            return strTemp;
        }
    }
}
