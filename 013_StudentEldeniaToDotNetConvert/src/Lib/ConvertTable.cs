namespace StudentEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// 変換対象テーブル（FormMain が一覧を持つだけで、項目は使わない）
    /// </summary>
    public class ConvertTable
    {
    }
}
