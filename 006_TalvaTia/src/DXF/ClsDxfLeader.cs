/*
 * Collects the points of a leader from DXF group-code/value pairs and turns them into line
 * figures. SetDxfData parses the code and passes each pair to DxfSet. DxfSet appends a new point
 * on each code 10 and fills y and z of the latest point on codes 20 and 30. GetLeader then joins
 * consecutive points into segments, each carrying a copy of Em. Points build up across calls, so
 * Init has to run before a new leader is read.
 */
namespace TalvaTia.DXF
{
    /// <summary>
    /// 引き出し線情報
    /// </summary>
    public class ClsDxfLeader
    {
        //10,20,30が3セット必要になるため
        public TalvaTia.Fig.ClsXYZList pList = new Fig.ClsXYZList();
        /// <summary>
        /// Element attributes copied into every segment that GetLeader builds.
        /// </summary>
        public TalvaTia.SET.ClsElm Em = new SET.ClsElm();

        /// <summary>
        /// Counts code-10 groups, so it equals the number of points appended to pList, not the
        /// number of segments.
        /// </summary>
        public int ct10 = 0;   //引き出し線の本数

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLeader()
        {
            this.Init();
        }

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            pList.Clear();
            this.ct10 = 0;
        }

        /// <summary>
        /// DXF読込むの単位でセット
        /// </summary>
        /// <param name="no">インデックス</param>
        /// <param name="str">数値（文字列）</param>
        public void DxfSet(int no, string str)
        {
            int ret = 0;
            // Codes listed here are skipped. Any other code has its value parsed, but only 10, 20
            // and 30 change the point list, and the value is used as read, with no scale factor.
            switch (no)
            {
                case 5: break;                   //一行は無視させます
                case 100: break;                 //一行は無視させます
                case 1000: break;                //一行無視させます
                case 1001: break;                //一行無視させます
                case 1002: break;                //一行は無視させます
                case 1005: break;                //一行は無視させます
                case 330: break;                 //一行は無視させます
                default: ret = 1; break;
            }

            if (ret > 0)
            {
                double d = SYS.ClsValue.StrToDouble(str);
                TalvaTia.Fig.ClsXYZ xyz = new Fig.ClsXYZ(); ;
                int ct = pList.Count;
                // With no point yet, a 20 or 30 writes into a fresh object that is never added, so
                // that value is lost.
                if (ct > 0)
                {
                    ct--;
                    xyz = (TalvaTia.Fig.ClsXYZ)this.pList[ct];
                }
                switch (no)
                {
                    case 10:
                        this.ct10++;
                        xyz = new Fig.ClsXYZ();
                        xyz.x = d;
                        this.pList.Add(xyz);
                        break;    //X座標
                    case 20: xyz.y = d; break;    //Y座標
                    case 30: xyz.z = d; break;    //Z座標
                }
            }

        }
        /// <summary>
        /// 引き出し線を返す
        /// </summary>
        /// <returns>図形リスト</returns>
        public TalvaTia.FigList.ClsFigList GetLeader()
        {
            TalvaTia.FigList.ClsFigList list = new FigList.ClsFigList();
            int ct = pList.Count;
            for (int n = 0; n < ct - 1; n++)
            {
                Fig.ClsXYZ sp = (TalvaTia.Fig.ClsXYZ)pList[n];
                Fig.ClsXYZ ep = (TalvaTia.Fig.ClsXYZ)pList[n + 1];
                Fig.ClsLine line = new Fig.ClsLine();
                line.Em.Set(this.Em);
                // FigType is forced to Fig_LINE after copying Em, the same value ClsDxfLine.Init sets.
                line.Em.FigType = SET.ClsElmType.Fig_LINE;
                line.Set(sp, ep);
                list.Add(line);
            }
            return list;

        }

        /// <summary>
        /// DXFラインデータを設定
        /// </summary>
        /// <param name="strA">インデックス（文字列）</param>
        /// <param name="strB">数値（文字列）</param>
        public void SetDxfData(string strA, string strB)
        {
            int no = SYS.ClsValue.StrToInt(strA);
            // A code that parses to 0 ends here without reaching DxfSet.
            if (no == 0) return;
            double d = SYS.ClsValue.StrToDouble(strB);

            // The raw string is passed on, and DxfSet parses it again.
            DxfSet(no, strB);
        }
    }
}
