using System;

namespace StaffEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 変換用クラスファクトリ（テーブル名は 001 が旧DBとして読む職員システム2018のテーブル名）
    /// </summary>
    public class ConvertFactory
    {
        public AbstractConvert CreateInstance(Cls.ClsParameter param)
        {
            switch (param.TableName)
            {
                case "SyokuinDaichoC":
                    return new ConvSyokuinDaichoC(param);
                case "KinmuJyokyoC":
                    return new ConvKinmuJyokyoC(param);
                case "FuyouDaichoC":
                    return new ConvFuyouDaichoB(param);
                case "JidoTeateCalcHozonC":
                    return new ConvJidoTeateCalcHozon(param);
                case "TuukinDaicyo":
                    return new ConvTuukinDaicyo(param);
                case "Syokumei":
                    return new ConvSyokumei(param);
                case "Katei":
                    return new ConvKatei(param);
                case "KoumuBunsyou":
                    return new ConvKoumuBunsyou(param);
                case "Kyouka":
                    return new ConvKyouka(param);
                case "Zokugara":
                    return new ConvZokugara(param);
                case "Teikiken":
                    return new ConvTeikiken(param);
                case "Kukan":
                    return new ConvKukan(param);
                case "SinsaiHoliday":
                    return new ConvSinsaiHoliday(param);
                case "NenreiHyo":
                    return new ConvNenreiHyo(param);
                default:
                    throw new ArgumentException();
            }
        }
    }
}
