namespace FeeEldeniaToDotNetConvert.Ini
{
    /// <summary>
    /// 変換先DBのパス（013 の ClsStaticDB）
    /// </summary>
    public class ClsStaticDB : StudentEldeniaToDotNetConvert.Ini.ClsStaticDB
    {
    }
}
