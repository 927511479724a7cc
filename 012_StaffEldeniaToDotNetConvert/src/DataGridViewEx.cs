namespace StaffEldeniaToDotNetConvert
{
    /// <summary>
    /// 001 の DataGridViewEx
    /// </summary>
    internal class DataGridViewEx : global::Converter.Ctl.DataGridViewEx
    {
    }
}
