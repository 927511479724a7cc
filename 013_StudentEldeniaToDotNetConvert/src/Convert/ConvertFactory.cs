/*
 * Chooses the converter for a run from the table name carried in ClsParameter and hands that same
 * parameter to it, so the chosen converter inserts into the table it was picked by.
 */
using StudentEldeniaToDotNetConvert.Cls;
using System;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 変換用クラスファクトリ
    /// </summary>
    public class ConvertFactory
    {
       public AbstractConvert CreateInstance(ClsParameter param)
        {
            // Matching is an exact, case-sensitive string comparison over nine names; anything
            // else, including null, throws an ArgumentException with no message.
            switch (param.TableName)
            {
                case "SeitoDaicyo":
                    return new ConvSeitoDaicyo(param);
                case "PTA":
                    return new ConvPTA(param);
                case "Class":
                    return new ConvClass(param);
                case "Syussinko":
                    return new ConvSyussinko(param);
                case "Gakka":
                    return new ConvGakka(param);
                case "Sotugyo":
                    return new ConvSotugyo(param);
                case "TentaiDaicyo":
                    return new ConvTentaiDaicyo(param);
                case "TennyuTensyutu":
                    return new ConvTennyuTensyutu(param);
                case "TaigakuKyugaku":
                    return new ConvTaigakuKyugaku(param);
                default:
                    throw new ArgumentException();
            }
        }
    }
}
