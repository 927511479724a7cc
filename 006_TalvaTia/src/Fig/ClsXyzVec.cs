/*
 * Holds a pose as a position (posA) and three rotation angles in degrees (Angl), plus two
 * direction vectors derived from those angles, and converts it to and from CSV text, ListView rows
 * and ClsXyzRot. The movement helpers turn a move to another pose into four waypoints: up to the
 * target's MoveZ height, across in X and Y, then down to the target Z. ClsXyzVecList keeps such
 * poses in an ArrayList, loads and saves them as lines of text, and hands them out by index or in
 * turn through its Cnt cursor. vecN and vecX are recomputed from Angl only by GetVectorN and
 * GetVectorX, so those must run before the cached vectors match the current angles.
 */
using TalvaTia.SYS;
using System;
using System.Collections;
using System.Windows.Forms;

namespace TalvaTia.Fig
{
    public class ClsXyzVec
    {
        //XYZ座標値クラスを４つ使う
        public ClsXYZ posA = new ClsXYZ();
        /// <summary>
        /// Rotations about X, Y and Z in degrees; GetVectorN and GetVectorX multiply them by rad
        /// before use.
        /// </summary>
        public ClsXYZ Angl = new ClsXYZ();
        /// <summary>
        /// Cached result of GetVectorN (unit Z turned by Angl); changing Angl does not update it.
        /// </summary>
        public ClsXYZ vecN = new ClsXYZ();
        public ClsXYZ vecX = new ClsXYZ();
        /// <summary>
        /// Used when this pose is the destination of MoveList or MoveXyzVecList, as the height the
        /// path rises to before moving in X and Y; defaults to 100, and neither Init nor
        /// Set(ClsXyzVec) touches it.
        /// </summary>
        public double MoveZ = 100;
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            posA.Init();
            vecN.Init();
            vecX.Init();
            Angl.Init();
        }
        /// <summary>
        /// 値の設定
        /// </summary>
        /// <param name="xx"></param>
        /// <param name="yy"></param>
        /// <param name="zz"></param>
        /// <param name="ww"></param>
        /// <param name="pp"></param>
        /// <param name="rr"></param>
        public void Set(double xx, double yy, double zz, double ww, double pp, double rr)
        {
            // Only position and angles change here; vecN and vecX keep their old values until
            // GetVectorN or GetVectorX is called.
            posA.x = xx;
            posA.y = yy;
            posA.z = zz;
            Angl.x = ww;
            Angl.y = pp;
            Angl.z = rr;
        }
        /// <summary>
        /// 360以下の角度にする
        /// </summary>
        public void ChkAngl()
        {
            while (Angl.x > 360) Angl.x -= 360;
            while (Angl.y > 360) Angl.y -= 360;
            while (Angl.z > 360) Angl.z -= 360;
        }
        /// <summary>
        /// 座標値の値を文字列から読み出す。
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            // Both vectors are read from the same string, passing 0 for the position and 1 for the
            // angles; how that index picks fields is decided by ClsXYZ.Load.
            posA.Load(0, str);
            Angl.Load(1, str);
        }
        /// <summary>
        /// 座標値の値を別のインスタンスから読み出す。
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsXyzVec obj)
        {
            // MoveZ is not carried over, so the receiving instance keeps its own MoveZ.
            posA.Set(obj.posA);
            vecN.Set(obj.vecN);
            vecX.Set(obj.vecX);
            Angl.Set(obj.Angl);
        }

        /// <summary>
        /// Liestviewの項目から値の設定。
        /// 
        /// </summary>
        /// <param name="dat"></param>
        public void Set(ListViewItem dat)
        {
            // Column 0 holds the row number written by GetListViewItem, so the six values come
            // from columns 1 to 6; a row with fewer than seven subitems throws
            // ArgumentOutOfRangeException, and values shown with one decimal come back rounded.
            double x = ClsValue.StrToDouble(dat.SubItems[1].Text);
            double y = ClsValue.StrToDouble(dat.SubItems[2].Text);
            double z = ClsValue.StrToDouble(dat.SubItems[3].Text);
            double rx = ClsValue.StrToDouble(dat.SubItems[4].Text);
            double ry = ClsValue.StrToDouble(dat.SubItems[5].Text);
            double rz = ClsValue.StrToDouble(dat.SubItems[6].Text);
            Set(x, y, z, rx, ry, rz);
        }

        /// <summary>
        /// インスクリプト側を参照するポジション座標値を算出
        /// </summary>
        /// <param name="ll"></param>
        /// <returns></returns>
        public ClsXyzVec GetPos(double ll)
        {
            ClsXyzVec obj = new ClsXyzVec();
            // Offsets the point by ll along the stored vecN without recomputing it, so GetVectorN
            // must have run for the current angles; orientation is copied unchanged.
            obj.posA = posA.Vector(vecN, ll);
            obj.vecN.Set(vecN);
            obj.vecX.Set(vecX);
            obj.Angl.Set(Angl);
            return obj;

        }
        /// <summary>
        /// Z値の最高さの設定
        /// </summary>
        /// <param name="zz"></param>
        public void SetPosZ(double zz)
        {
            posA.z = zz;
        }



        /// <summary>
        /// CSVファイル出力時の文字列に変換
        /// </summary>
        /// <returns></returns>
        public string GetData()
        {
            // Produces nine fields, six values followed by three fixed zeros; position (10,20,30)
            // with angles (0,90,180) gives "10,20,30,0,90,180,0,0,0".
            string str = "";
            str = str + posA.x.ToString() + ",";
            str = str + posA.y.ToString() + ",";
            str = str + posA.z.ToString() + ",";
            str = str + Angl.x.ToString() + ",";
            str = str + Angl.y.ToString() + ",";
            str = str + Angl.z.ToString() + ",";
            str += "0,0,0";
            return str;
        }

        /// <summary>
        /// 直線移動ポジションをS印式移動軌跡の文字列CSVデータリストに変換
        /// </summary>
        /// <param name="NextPos"></param>
        /// <returns></returns>
        public ArrayList MoveList(ClsXyzVec NextPos)
        {
            // Traced with this pose at (0,0,50), NextPos at (200,100,20) and NextPos.MoveZ 100,
            // the rows are (0,0,50), (0,0,100), (200,100,100), (200,100,20); every row keeps this
            // pose's angles, including the last.
            ArrayList strList = new ArrayList();
            ClsXyzVec Pos1 = new ClsXyzVec();
            Pos1.Set(this);
            string str = Pos1.GetData();
            strList.Add(str);
            Pos1.posA.z = NextPos.MoveZ;
            str = Pos1.GetData();
            strList.Add(str);
            Pos1.posA.x = NextPos.posA.x;
            Pos1.posA.y = NextPos.posA.y;
            str = Pos1.GetData();
            strList.Add(str);
            Pos1.posA.z = NextPos.posA.z;
            str = Pos1.GetData();
            strList.Add(str);
            return strList;
        }

        /// <summary>
        /// 直線移動ポジションをS印式移動軌跡の文字列CSVデータリストに変換
        /// </summary>
        /// <param name="NextPos"></param>
        /// <returns></returns>
        public ClsXyzVecList MoveXyzVecList(ClsXyzVec NextPos)
        {
            // Same four points as MoveList, but the last entry is the NextPos object itself, so it
            // carries the target's angles and edits through the list reach the caller's instance.
            ClsXyzVecList strList = new ClsXyzVecList();
            ClsXyzVec Pos1 = new ClsXyzVec();
            Pos1.Set(this);
            strList.Add(Pos1);
            ClsXyzVec Pos2 = new ClsXyzVec();
            // Pos2 starts from Pos1, so it keeps this pose's angles and only Z changes.
            Pos2.Set(Pos1);
            Pos2.posA.z = NextPos.MoveZ;        //Z移動
            strList.Add(Pos2);
            ClsXyzVec Pos3 = new ClsXyzVec();
            Pos3.Set(Pos2);
            Pos3.posA.x = NextPos.posA.x;
            Pos3.posA.y = NextPos.posA.y;
            strList.Add(Pos3);                  //X,Y移動
            strList.Add(NextPos);
            return strList;
        }
        /// <summary>
        /// Liestviewにセットするアイテムの作成
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ListViewItem GetListViewItem(int no)
        {
            string[] str = new string[10];
            str[0] = no.ToString();
            // Values are rounded to one decimal in columns 1 to 6, the layout Set(ListViewItem)
            // reads back.
            str[1] = posA.x.ToString("0.0");
            str[2] = posA.y.ToString("0.0");
            str[3] = posA.z.ToString("0.0");
            str[4] = Angl.x.ToString("0.0");
            str[5] = Angl.y.ToString("0.0");
            str[6] = Angl.z.ToString("0.0");
            ListViewItem item = new ListViewItem(str);
            return item;

        }
        /// <summary>
        /// ＸＹＺ座標値情報をＸＹＺ位置情報に変換
        /// </summary>
        /// <returns></returns>
        public ClsXyzRot CvtXyzRot()
        {
            ClsXyzRot xyz = new ClsXyzRot();
            xyz.Pos.Set(posA);
            xyz.Ang.Set(Angl);
            return xyz;
        }
        /// <summary>
        /// ＺＵＰの審議取得
        /// </summary>
        /// <returns></returns>
        public ClsXYZ GetVectorN()
        {
            // Unit Z is passed through rotations set on ClsAffine in the order Y, X, Z, in
            // radians; with all angles zero the result stays (0,0,1), and it is stored in vecN as
            // well as returned.
            ClsXYZ vec = new ClsXYZ(0, 0, 1);
            ClsAffine aff = new ClsAffine();
            aff.Init();
            aff.SetRotateY(Angl.y * rad);
            aff.SetRotateX(Angl.x * rad);
            aff.SetRotateZ(Angl.z * rad);
            vec = aff.Cvt(vec);
            vecN.Set(vec);
            return vec;
        }
        /// <summary>
        /// ＸでＵＰの審議取得
        /// </summary>
        /// <returns></returns>
        public ClsXYZ GetVectorX()
        {
            // Uses the same rotation order as GetVectorN so the two cached axes stay consistent,
            // storing the turned unit X in vecX.
            ClsXYZ vec = new ClsXYZ(1, 0, 0);
            ClsAffine aff = new ClsAffine();
            aff.Init();
            aff.SetRotateY(Angl.y * rad);
            aff.SetRotateX(Angl.x * rad);
            aff.SetRotateZ(Angl.z * rad);
            vec = aff.Cvt(vec);
            vecX.Set(vec);
            return vec;
        }
        /// <summary>
        /// Equals pi/180, turning degrees into radians.
        /// </summary>
        private double rad = 0.017453292519943295;
        /// <summary>
        /// 反転した座標値情報を取得
        /// </summary>
        /// <param name="Len"></param>
        /// <returns></returns>
        public ClsXyzVec GetReversePos(double Len)
        {
            ClsXyzVec obj = new ClsXyzVec();
            // vecN is refreshed first so the offset by Len uses the current angles.
            GetVectorN();
            obj.posA = posA.Vector(vecN, Len);
            obj.Angl.Set(Angl);
            // Turning by 180 about Y and Z and wrapping with ChkAngl: angles (0,270,90) become
            // (0,450,270) and then (0,90,270); the result's vecN is recomputed, but its vecX is
            // left unset.
            obj.Angl.y += 180;
            obj.Angl.z += 180;
            obj.ChkAngl();
            obj.GetVectorN();
            return obj;
        }

    }


    //============================================================
    /// <summary>
    /// ＸＹＺ座標値情報のリスト管理
    /// </summary>
    public class ClsXyzVecList : System.Collections.ArrayList
    {
        /// <summary>
        /// 初期値管理
        /// </summary>
        public void Init()
        {
            // Cnt is left unchanged by clearing.
            this.Clear();
        }

        /// <summary>
        /// 文字列リストからＸＹＺ座標値情報のリストの作成
        /// </summary>
        /// <param name="strList"></param>
        public void Set(ArrayList strList)
        {
            // Every element must be a string, or the foreach cast throws InvalidCastException;
            // items are appended without clearing, so repeated calls accumulate.
            foreach (string str in strList)
            {
                ClsXyzVec xyz = new ClsXyzVec();
                xyz.Set(str);
                this.Add(xyz);
            }
        }

        /// <summary>
        /// 文字列リストの作成
        /// </summary>
        /// <returns></returns>
        public ArrayList GetDataList()
        {
            ArrayList strList = new ArrayList();
            foreach (ClsXyzVec xyz in this)
            {
                string str = xyz.GetData();
                strList.Add(str);
            }

            return strList;
        }

        /// <summary>
        /// ファイル読み込み
        /// </summary>
        /// <param name="strFlnm"></param>
        public void Load(string strFlnm)
        {
            // Appends to any poses already in the list, since Set does not clear first.
            ArrayList strList = ClsSystem.GetStringData(0, strFlnm);
            Set(strList);
        }
        /// <summary>
        /// ファイル保存
        /// </summary>
        /// <param name="strFlnm"></param>
        public void Save(string strFlnm)
        {
            // Each pose becomes one nine-field line from ClsXyzVec.GetData.
            ArrayList strList = GetDataList();
            ClsSystem.PutStringData(strFlnm, strList);
        }

        /// <summary>
        /// 指定番号のデータの取得
        /// 無いものは０
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ClsXyzVec GetData(int no)
        {
            // An empty list yields a fresh ClsXyzVec instead of throwing; on a non-empty list an
            // index out of range still throws ArgumentOutOfRangeException.
            ClsXyzVec xyz = new ClsXyzVec();
            if (this.Count == 0)
            {
            }
            else
            {
                xyz = (ClsXyzVec)this[no];
            }
            return xyz;
        }

        /// <summary>
        /// リスト内の順次取得
        /// </summary>
        /// <returns></returns>
        public ClsXyzVec GetData()
        {
            ClsXyzVec xyz = new ClsXyzVec();
            if (this.Count == 0)
            {
            }
            else
            {
                // Hands out items in turn: with three items, successive calls return items 0, 1,
                // 2, then 0 again, because Cnt wraps to 0 after the last.
                xyz = (ClsXyzVec)this[Cnt];
                Cnt++;
                if (Cnt >= this.Count)
                    Cnt = 0;
            }
            return xyz;
        }

        /// <summary>
        /// Cursor for the parameterless GetData; public so callers can reset it.
        /// </summary>
        public int Cnt = 0;
    }
}
