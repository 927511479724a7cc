/*
 * Maps a numeric report code to a newly created IReport implementation, with a fresh instance on
 * every call. The returned object still needs its Report property assigned before its
 * CreateGlobalScopeAdd can run.
 */
using System;

namespace PrjStudent.Print
{
    public class ClsReportFactory
    {
        /// <summary>
        /// Codes are sparse: 1 to 7, 21 to 23, 25 to 29, 31 to 33, 41, 42, 51 and the listed 24xx
        /// values. Any other code, such as 24 or 30, falls to the default case and throws
        /// ArgumentException with no message.
        /// </summary>
        public IReport CreateReportInstance(long num) 
        {
            switch (num)
            {
                case 1:  //通学証明書
                    return new ClsTeikiReport();

                case 2:  //離任在学証明書
                    return new ClsZaigakuReport();

                case 3:  //卒業証明書(和文)
                    return new ClsSotugyoS01Report();

                case 4:  //在学(卒業)見込証明書
                    return new ClsMikomiS01Report();

                case 5:  //身分証明書
                    return new ClsMibunS01Report();

                case 6:  //合格通知書
                    return new ClsGoukakuReport();

                case 7:  //卒業証明書(英文)
                    return new ClsSotugyoS02Report();

                case 21: //学級編成表
                    return new ClsClassReport();

                case 22: //クラス単集計一覧表
                    return new ClsChikuReport();

                case 23: //身分証明書発行台帳
                    return new ClsMiDaicyoReport();

                case 25: //クラス編成表（本校課程）                   
                    return new ClsClassMHReport();

                case 26: //異動者一覧
                    return new ClsIdoReport();
                case 27: //退転転出除藉者名簿
                    return new ClsTaitenReport();

                case 28: //宛名フォームレイアウト（学生用）
                    return new ClsAtenaClReport();

                case 29: //宛名フォームレイアウト（校長用）
                // This case has no body of its own, so it shares the one above, and codes 29 and
                // 33 both yield ClsAtenaKoReport.
                case 33:
                    return new ClsAtenaKoReport();

                case 2411: //事前指導者名簿一覧
                    return new ClsJizenReport();

                case 2412: //卒業施行名簿確認
                    return new ClsSgMeiboReport();

                case 2421:  //卒業証書
                // Codes 2421 and 2422 both produce the same ClsJyousyoReport class.
                case 2422:  //卒業証書（単票）
                    return new ClsJyousyoReport();

                case 2431: //重要書類台帳
                    return new ClsJyuyoDaicyoReport();

                case 2441: //卒業生読み上げ名簿
                    return new ClsYomiageReport();

                case 2451: //在学者一覧(卒判用)
                    return new ClsSotugyoMeiboReport();

                // The order of the cases has no effect, because a switch matches by value, so 31
                // and 32 still resolve even though they are listed after the 24xx codes.
                case 31:  //卒業生名簿(施行)
                    return new ClsSotugyoSg01Report();

                case 32: //卒業生名簿(記録用)
                    return new ClsSotugyoSg02Report();
                
                case 41:  //欠課時上限登録の欠課時表
                    return new ClsKekkaZaiReport();

                case 42:  //卒業時履修単位数チェックの欠課時表
                    return new ClsKekkaSotuReport();

                // Code 51 yields ClsSotugyoSg03Report, whose template path has no default and must
                // be assigned.
                case 51: //卒業証明書(和文)
                    return new ClsSotugyoSg03Report();

                default:
                    throw new ArgumentException();
            }
        }
    }
}
