using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;
using System;
using System.Collections;

/// <summary>
/// Dxfポリラインクラス
/// A Dxf polyline class
/// </summary>
namespace TalvaTia.DXF
{
    public class ClsDxfPolyLine : ClsFig
    {
        /// <summary>
        /// 始点
        /// A start point
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ();

        /// <summary>
        /// 頂点配列数
        /// A vertex array number
        /// </summary>
        public int vs = 0;

        /// <summary>
        /// 始点幅
        /// A start point width
        /// </summary>
        public double sw = 0;

        /// <summary>
        /// 終点幅
        /// A end point width
        /// </summary>
        public double ew = 0;

        /// <summary>
        /// 頂点配列
        /// A vertex array
        /// </summary>
        public ArrayList VertexArray = new ArrayList();

        /// <summary>
        /// コンストラクタ
        /// A constructor
        /// </summary>
        public ClsDxfPolyLine()
        {
            //コンストラクタの初期化
            //Initialization of a constructor
            Init();
        }

        /// <summary>
        /// 初期化
        /// An initialization
        /// </summary>
        public void Init()
        {
            Em.Init();
            Sp.Init();
            vs = 0;
            sw = 0;
            ew = 0;
            VertexArray.Clear();
        }

        /// <summary>
        /// セット
        /// A set
        /// </summary>
        /// <param name="obj">図形</param>
        public void Set(ClsDxfPolyLine obj)
        {
            //初期化
            //An initialization
            Init();
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            vs = obj.vs;
            sw = obj.sw;
            ew = obj.ew;
            foreach (Object Obj in obj.VertexArray)
            {
                // The element type is matched by its full type name string. Entries matching
                // neither name are skipped without any error.
                if (Obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfVertex")
                {
                    ClsDxfVertex Vtx = (ClsDxfVertex)Obj;
                    VertexArray.Add(new ClsDxfVertex(Vtx));
                }
                else if (Obj.GetType().ToString() == "TalvaTia.Fig.ClsXYZ")
                {
                    ClsXYZ Vtx = (ClsXYZ)Obj;
                    ClsDxfVertex v = new ClsDxfVertex();
                    v.Set(Vtx);
                    VertexArray.Add(v);
                }
            }
        }

        /// <summary>
        /// 追加
        /// An addition
        /// </summary>
        /// <returns></returns>
        public ClsFigList Add()
        {
            ClsFigList Al = new ClsFigList();
            Int32 iCnt = 0;
            // Each vertex is joined to the next, so n vertices give n−1 segments and a single
            // vertex gives none. Every entry must be a ClsDxfVertex or the cast throws.
            for (iCnt = 0; iCnt < VertexArray.Count - 1; iCnt++)
            {
                ClsDxfVertex sVer = new ClsDxfVertex();
                ClsDxfVertex eVer = new ClsDxfVertex();
                sVer = (ClsDxfVertex)VertexArray[iCnt];
                eVer = (ClsDxfVertex)VertexArray[iCnt + 1];
                Al.AddList(VertexSub(sVer, eVer));
            }
            // The closed flag (bit 1) adds a closing segment from the last vertex back to the first.
            // It uses the last vertex's fk. With an empty VertexArray, the index 0 access throws.
            if ((vs & 1) == 1)
            {
                iCnt = VertexArray.Count - 1;
                ClsDxfVertex sVer = new ClsDxfVertex();
                ClsDxfVertex eVer = new ClsDxfVertex();
                sVer = (ClsDxfVertex)VertexArray[0];
                eVer = (ClsDxfVertex)VertexArray[iCnt];
                Al.AddList(VertexSub(eVer, sVer));
            }
            return Al;
        }

        /// <summary>
        /// 頂点セット
        /// A vertex set
        /// </summary>
        /// <param name="vSp">頂点始点</param>
        /// <param name="vEp">頂点終点</param>
        /// <returns></returns>
        public ClsFigList VertexSub(ClsDxfVertex vSp, ClsDxfVertex vEp)
        {
            ClsFigList Al = new ClsFigList();
            // fk of 0 means a straight segment. Any other value is treated as an arc angle, and
            // sin(fk/2) must not be 0 (for example fk = 2π).
            if (vSp.fk == 0)
            {
                ClsLine Ln = new ClsLine();
                Ln.Em.Set(vSp.Em);
                Ln.Sp.Set(vSp.Sp);
                Ln.Ep.Set(vEp.Sp);
                Al.Add(Ln);
            }
            else
            {
                //oxy平面上に設置されていると仮定して中心位置を求める
                //It calculates a center position, supposing installed on an oxy plane
                double SsEp = vSp.Sp.Distance2D(vEp.Sp);
                // Radius from the chord and the included angle fk in radians: r = (chord/2) /
                // sin(fk/2). A chord of 2 with fk = π gives r = 1. A negative fk gives a negative
                // value here.
                SsEp = 0.5 * SsEp / Math.Sin(0.5 * vSp.fk);
                // Tm starts as the chord direction. Turning it by (π − fk)/2 points it from the
                // start vertex toward the arc centre.
                double Tm = vSp.Sp.aTan3(vEp.Sp);
                Tm += 0.5 * (Math.PI - vSp.fk);
                ClsXYZ Cp = new ClsXYZ(vSp.Sp);
                ClsXYZ SpWk = new ClsXYZ(vSp.Sp);
                ClsXYZ EpWk = new ClsXYZ(vEp.Sp);
                Cp.x = vSp.Sp.x + SsEp * Math.Cos(Tm);
                Cp.y = vSp.Sp.y + SsEp * Math.Sin(Tm);

                // A negative radius means the centre was placed with a reversed sense. The radius
                // is made positive and the working endpoints are swapped to match.
                if (SsEp < 0)
                {
                    SsEp = -SsEp;
                    SpWk.Set(vEp.Sp);
                    EpWk.Set(vSp.Sp);
                }

                // The arc keeps its endpoints in start-to-end order for positive fk and reverses
                // them for negative fk. Combined with the swap above, this sets which side the arc
                // is drawn on.
                if (vSp.fk > 0)
                {
                    ClsArc Arc = new ClsArc(vSp.Em, Cp, SsEp, SpWk, EpWk);
                    Al.Add(Arc);
                }
                else
                {
                    ClsArc Arc = new ClsArc(vSp.Em, Cp, SsEp, EpWk, SpWk);
                    Al.Add(Arc);
                }
            }
            return Al;
        }


        /// <summary>
        /// DXFセット
        /// A Dxf set
        /// </summary>
        /// <param name="no">コード</param>
        /// <param name="str">文字列</param>
        public void DxfSet(int no, string str)
        {
            int flg = 0;
            // Handle, owner and subclass codes, and the listed 1000-range codes, are rejected
            // before StrToDouble runs, so their text is never parsed as a number.
            switch (no)
            {
                case 330:
                case 5:
                case 100:
                    break;
                default:
                    //DXFには無い
                    //It is not in DXF
                    if ((no >= 1000 && no <= 1002) || no == 1005)
                    {

                    }
                    else
                    {
                        flg = 1;
                    }
                    break;
            }
            if (flg > 0)
            {
                double Val = ClsValue.StrToDouble(str);
                switch (no)
                {
                    case 5:
                        break;
                    case 10:
                        Sp.x = Val;
                        break;
                    case 20:
                        Sp.y = Val;
                        break;
                    case 30:
                        Sp.z = Val;
                        break;
                    case 40:
                        sw = Val;
                        break;
                    case 41:
                        ew = Val;
                        break;
                    case 70:
                        // Flag value is truncated to an integer. Only its closed bit matters to Add.
                        vs = (int)Val;
                        break;
                }
            }
        }

        /// <summary>
        /// 頂点配列に頂点情報を追加
        /// To add a vertex information to a vertex array
        /// </summary>
        /// <param name="obj">ダイナミック入力配列の型に格納されたデータ</param>
        public void AddVertex(ClsDxfVertex obj)
        {
            // Vertices are kept in the order they are added. That order defines the segment
            // sequence built in Add.
            VertexArray.Add(obj);
        }

        /// <summary>
        /// ポリラインをアフィン変換する
        /// It converts an affine transformation in polyline.
        /// </summary>
        /// <param name="dat"></param>
        public void Affine(ClsAffine dat)
        {
            // The start point is replaced by the object Affine returns. Each vertex below gets a
            // new Sp inside the same vertex object, so the list keeps its entries and order.
            Sp = Sp.Affine(dat);
            int Cnt = VertexArray.Count;
            for (int i = 0; i < Cnt; i++)
            {
                ClsDxfVertex Ver = (ClsDxfVertex)VertexArray[i];
                Ver.Sp = Ver.Sp.Affine(dat);
            }
        }

    }
}
