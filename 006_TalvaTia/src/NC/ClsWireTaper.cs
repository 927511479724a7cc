/*
 * Holds the wire-taper settings: inner and outer tolerance, two layer numbers, a UV increment
 * switch, and UV colour and line-interval values. Init gives them fixed defaults and Set copies
 * them from another instance. Save and toString turn them into a list of eight strings, and Load
 * reads them back by position. Because position picks the field, the order in Save, toString and
 * Load must change together.
 */
using System.Collections;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.NC
{
    /// <summary>
    /// ワイヤーテーパー
    /// </summary>
    public class ClsWireTaper
    {
        /// <summary>
        /// 内側のトーレランス
        /// </summary>
        public double inTorl;
        /// <summary>
        ///　外側のトーレランス
        /// </summary>
        public double otTorl;
        /// <summary>
        /// 下のレイヤ
        /// </summary>
        public int bLayer;
        /// <summary>
        /// 上のレイヤ
        /// </summary>
        public int aLayer;
        /// <summary>
        /// 1/2UVの増減
        /// </summary>
        public int ChkUvInc = 0;
        /// <summary>
        /// UV軌跡の色
        /// </summary>
        public int UvColor = 0;
        /// <summary>
        /// UVラインの色
        /// </summary>
        public int UvLinCol = 0;
        /// <summary>
        /// UVラインを描く間隔
        /// </summary>
        public int UvLinCt = 0;
        public ClsWireTaper()
        {
            // Every new instance starts from the values set in Init rather than the zero values
            // the fields would otherwise have.
            Init();
        }
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // Both tolerances start at 0.002, the layers start at 0, and the increment switch
            // starts off.
            inTorl = 0.002;
            otTorl = 0.002;
            bLayer = 0;
            aLayer = 0;
            ChkUvInc = 0;
            UvColor = 12;
            UvLinCol = 7;
            UvLinCt = 5;
        }
        /// <summary>
        /// データセット
        /// </summary>
        /// <param name="dat"></param>
        public void Set(ClsWireTaper dat)
        {
            // All fields are int or double, so the values are copied and later changes to dat do
            // not reach this instance; a new field has to be added here, in Save, toString and
            // Load.
            inTorl = dat.inTorl;
            otTorl = dat.otTorl;
            bLayer = dat.bLayer;
            aLayer = dat.aLayer;
            ChkUvInc = dat.ChkUvInc;
            UvColor = dat.UvColor;
            UvLinCol = dat.UvLinCol;
            UvLinCt = dat.UvLinCt;
        }
        /// <summary>
        /// ストリング化
        /// </summary>
        /// <returns></returns>
        public ArrayList toString()
        {
            // Entries are written with default ToString formatting, in the order index 0 to 7 that
            // Load's case numbers expect.
            ArrayList strList = new ArrayList();
            strList.Add(inTorl.ToString());
            strList.Add(otTorl.ToString());
            strList.Add(bLayer.ToString());
            strList.Add(aLayer.ToString());
            strList.Add(ChkUvInc.ToString());
            strList.Add(UvColor.ToString());
            strList.Add(UvLinCol.ToString()); ;
            strList.Add(UvLinCt.ToString());
            return strList;
        }
        /// <summary>
        /// セーブ
        /// </summary>
        /// <returns></returns>
        public ArrayList Save()
        {
            // The output is identical to toString, so the two stay interchangeable as input for
            // Load.
            ArrayList strList = new ArrayList();
            strList.Add(inTorl.ToString());
            strList.Add(otTorl.ToString());
            strList.Add(bLayer.ToString());
            strList.Add(aLayer.ToString());
            strList.Add(ChkUvInc.ToString());
            strList.Add(UvColor.ToString());
            strList.Add(UvLinCol.ToString()); ;
            strList.Add(UvLinCt.ToString());
            return strList;
        }
        /// <summary>
        /// ロード
        /// </summary>
        /// <param name="strList"></param>
        /// <returns></returns>
        public ClsWireTaper Load(ArrayList strList)
        {
            // Only a list of exactly eight entries is applied; any other count shows an error box
            // and leaves every field unchanged.
            int n = strList.Count;
            if(n==8)
            {
                for(int i=0;i<n;i++)
                {
                    // Each entry must be a string, since any other element type makes this cast
                    // throw.
                    string str = (string)strList[i];
                    // The position in the list, not a key, chooses the field, so a reordered or
                    // shifted list fills the wrong fields.
                    switch(i)
                    {
                        case 0:
                                inTorl=ClsValue.StrToDouble(str);
                                break;
                        case 1:
                                otTorl = ClsValue.StrToDouble(str);
                                break;
                        case 2:
                                bLayer = ClsValue.StrToInt(str);
                                break;
                        case 3:
                                aLayer = ClsValue.StrToInt(str);
                                break;
                        case 4:
                                ChkUvInc = ClsValue.StrToInt(str);
                                break;
                        case 5:
                                UvColor = ClsValue.StrToInt(str);
                                break;
                        case 6:
                                UvLinCol = ClsValue.StrToInt(str);
                                break;
                        case 7:
                                UvLinCt = ClsValue.StrToInt(str);
                                break;
                        default:
                                break;
                    }
                }
            }
            else
            {
                MessageBox.Show(" Error WireTaper Data ");
            }
            // This instance is returned whether or not it was updated, so callers can assign or
            // chain the result.
            return this;
        }
    }
}
