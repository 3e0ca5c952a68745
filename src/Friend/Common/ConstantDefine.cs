namespace Friend.Common
{
    /// <summary>
    /// 定数定義
    /// </summary>
    public static class ConstantDefine
    {
        // ElectionRaces.CheckData_Nothing2DataSet: 差分更新無し（既存の出目を使う）
        public const int USE_EXISTING_ROW = 9;
    }
}
