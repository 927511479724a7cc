/*
 * Picks the converter for one import from the parameter's TableName. Where several converters
 * share a table, TableNameAlias decides between them. Both strings are matched exactly and with
 * case. For shared tables, one or more named aliases select specific classes and any other alias
 * falls to a default branch. An unknown TableName throws ArgumentException, so every table handed
 * to the factory must appear in this switch.
 */
using System;
using FeeEldeniaToDotNetConvert.Cls;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 引数に応じたインスタンスを生成するファクトリクラス
    /// </summary>
    public class ConvertFactory
    {
        /// <summary>
        /// インスタンス生成
        /// </summary>
        /// <param name="param">パラメータ</param>
        /// <returns></returns>
        public AbstractConvert CreateInstance(ClsParameter param)
        {
            // Every branch that does not throw assigns this variable, which the compiler's
            // definite-assignment rule requires before the return.
            AbstractConvert cAbstractConvert;
            // A C# string switch compares ordinally, so "Base01" and "base01" are different keys.
            // A null TableName matches no case and reaches the default branch.
            switch (param.TableName)
            {
                // 基本情報
                case "Base01":
                    cAbstractConvert = new ConvBase(param);
                    break;

                // 費目登録
                case "Himoku":
                    cAbstractConvert = new ConvHimoku(param);
                    break;

                // 授業料月額登録
                case "Fee":
                    cAbstractConvert = new ConvFee(param);
                    break;

                // 私費設定１年,２年,３年,４年
                case "PrivateFee01":
                // All four private-fee tables share ConvPrivateFee. The param object is passed
                // unchanged, so the table name travels with it.
                case "PrivateFee02":
                case "PrivateFee03":
                case "PrivateFee04":
                    cAbstractConvert = new ConvPrivateFee(param);
                    break;

                // 款コードマスタメンテナンス
                case "KanCode":
                    cAbstractConvert = new ConvKan(param);
                    break;

                // 納入生徒数
                case "NonyuSeito":
                    // NonyuSeito has four converters. Three aliases are matched exactly, and every
                    // other alias, including one with a stray space, gets ConvNounyuSL.
                    switch (param.TableNameAlias)
                    {
                        case "納入生徒数":
                            cAbstractConvert = new ConvNounyu(param);
                            break;
                        case "納入生徒数過年度":
                            cAbstractConvert = new ConvNounyuL(param);
                            break;
                        case "スポーツ共済掛金納入生徒数":
                            cAbstractConvert = new ConvNounyuS(param);
                            break;
                        default:
                            cAbstractConvert = new ConvNounyuSL(param);
                            break;
                    }
                    break;

                // 日計表累計
                case "NikkeihyoRuikei":
                    cAbstractConvert = new ConvNikkeiRuikei(param);
                    break;

                // 現金出納簿
                case "GenkinSuitobo":
                    switch (param.TableNameAlias)
                    {
                        // Only the exact alias 現金出納簿 gets ConvGenkinSuitobo. Any other alias gets
                        // ConvGenkinSuitoboL, which stamps the previous year and clears all
                        // earlier years.
                        case "現金出納簿":
                            cAbstractConvert = new ConvGenkinSuitobo(param);
                            break;
                        default:
                            cAbstractConvert = new ConvGenkinSuitoboL(param);
                            break;
                    }
                    break;

                // 金融機関コード
                case "BankCode":
                    cAbstractConvert = new ConvBankCode(param);
                    break;

                // 基本情報２
                case "Base02":
                    cAbstractConvert = new ConvBase02(param);
                    break;

                // 口座振替日登録
                case "KouzaFurikaebi":
                    cAbstractConvert = new ConvKouzaFurikaebi(param);
                    break;

                // 学科登録
                case "Gakka":
                    cAbstractConvert = new ConvGakka(param);
                    break;

                // 生徒マスタ
                case "SeitoDaicyo":
                    switch (param.TableNameAlias)
                    {
                        case "生徒マスタ":
                            cAbstractConvert = new ConvSeitoDaicyo(param);
                            break;
                        default:
                            cAbstractConvert = new ConvSeitoDaicyoL(param);
                            break;
                    }
                    break;

                // Two tables share ConvMinoutuchi, with no alias check.
                case "MinouTuchiBunsho":
                case "SaisokuBunsho":
                    cAbstractConvert = new ConvMinoutuchi(param);
                    break;

                // 未納者入力
                case "Minousya":
                    switch (param.TableNameAlias)
                    {
                        case "未納者入力":
                            cAbstractConvert = new ConvMinousyaInput(param);
                            break;
                        default:
                            cAbstractConvert = new ConvMinousyaInputL(param);
                            break;
                    }
                    break;

                // 未納者台帳
                case "MinousyaDaicyo":
                    switch (param.TableNameAlias)
                    {
                        case "未納者台帳兼授業料月数設定台帳":
                            cAbstractConvert = new ConvMinousyaDaicyo(param);
                            break;
                        default:
                            cAbstractConvert = new ConvMinousyaDaicyoL(param);
                            break;
                    }
                    break;

                // 個別修正
                case "ShihiGenmen":
                    switch (param.TableNameAlias)
                    {
                        case "私費個別修正":
                            cAbstractConvert = new ConvShihiGenmen(param);
                            break;
                        default:
                            cAbstractConvert = new ConvShihiGenmenL(param);
                            break;
                    }
                    break;

                // 機能選択
                case "kihon":
                    // The key is lower-case "kihon" and must match exactly.
                    cAbstractConvert = new ConvKihon(param);
                    break;

                // 調定人数用簿
                case "CyoteiHyo01":
                // The alias alone decides for all four tables: 調定人数1年 through 4年 select
                // ConvChoutei, and any other alias selects ConvChouteiL. The alias is not checked
                // against the table number, so CyoteiHyo01 with alias 調定人数3年 still gets
                // ConvChoutei.
                case "CyoteiHyo02":
                case "CyoteiHyo03":
                case "CyoteiHyo04":

                    switch (param.TableNameAlias)
                    {
                        case "調定人数1年":
                        case "調定人数2年":
                        case "調定人数3年":
                        case "調定人数4年":
                            cAbstractConvert = new ConvChoutei(param);
                            break;

                        default:
                            cAbstractConvert = new ConvChouteiL(param);
                            break;
                    }
                    break;

                // 授業料等口座振替異動・修正通知書
                case "KouzaFurikaeTuuchi":
                    // Only the exact full alias selects ConvKouzaFurikaeTuuchi; every other alias
                    // for this table selects ConvKouzaFurikaeTuuchiL.
                    switch (param.TableNameAlias)
                    {
                        case "授業料等口座振替異動・修正通知書":
                            cAbstractConvert = new ConvKouzaFurikaeTuuchi(param);
                            break;

                        default:
                            cAbstractConvert = new ConvKouzaFurikaeTuuchiL(param);
                            break;
                    }
                    break;

                case "SyunyuKanri":
                    cAbstractConvert = new ConvSyunyuKanri(param);
                    break;

                //就学支援金管理一覧
                case "SyugakuSienkinKanri":
                    // The exact alias 就学支援金管理一覧 selects ConvSyugakuSienkin, and any other alias
                    // selects ConvSyugakuSienkinL.
                    switch (param.TableNameAlias)
                    {
                        case "就学支援金管理一覧":
                            cAbstractConvert = new ConvSyugakuSienkin(param);
                            break;
                        default:
                            cAbstractConvert = new ConvSyugakuSienkinL(param);
                            break;
                    }
                    break;

                default:
                    // The exception carries no message or parameter name, so the caller gets no
                    // indication of which TableName failed to match.
                    throw new ArgumentException();
            }

            return cAbstractConvert;
        }
    }
}
