namespace FeeEldeniaToDotNetConvert.Cls
{
    /// <summary>
    /// 変換パラメータクラス（013 の ClsParameter）
    /// </summary>
    public class ClsParameter : StudentEldeniaToDotNetConvert.Cls.ClsParameter
    {
    }
}
