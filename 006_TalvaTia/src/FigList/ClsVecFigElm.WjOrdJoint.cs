/*
 * Builds a joint figure with OrdJoint at the single arc or line found near a picked point pp and
 * draws it. With sw 1, it also splits that element at two points taken from the joint's first two
 * items and moves the joint and the pieces into vecFigElm. The element's type is read by comparing
 * its type name with ClsFigType strings, so only ClsArc and ClsLine are handled. Any other type,
 * or a search that finds zero or several elements, does nothing.
 */
using TalvaTia.Fig;
using TalvaTia.SET;
using System.Drawing;

namespace TalvaTia.FigList
{
    /// <summary>
    /// WJ法　形状要素リストチーン　描画コマンドリスト
    /// </summary>
    public partial class ClsVecFigElm
    {
        /// <summary>
        /// WJ法　形状要素リストチーン　
        /// </summary>
        /// <param name="Gp">Graphics</param>
        /// <param name="Csd">ClsSetData</param>
        /// <param name="CLayer">ClsLayer</param>
        /// <param name="pp">座標</param>
        /// <param name="la">切りしろ</param>
        /// <param name="lb">補正量</param>
        /// <param name="sw">定義を極細にする</param>
        public void figWjOrdJoint(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ pp, double la, double lb, int sw)
        {
            //切りしろ加工部幅
            double aa = getL(Csd);

            ClsFigList v1 = new ClsFigList();
            v1 = vecFigElm.GetSearchFigLC(pp, aa);
            if (v1.Count == 1)
            {
                ClsXYZ aaa = new ClsXYZ();
                int kk = 0;
                object obj = v1[0];
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc dd1 = (ClsArc)obj;
                    aaa = dd1.getVerticalPoint(pp);
                    kk = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine dd2 = (ClsLine)obj;
                    aaa = dd2.getVerticalPoint(pp);
                    kk = 1;
                }
                if (kk == 1)
                {
                    // LL1 runs from the point aaa, taken from the found element, to pp. Its angle,
                    // aaa, la and lb are what OrdJoint builds the joint from.
                    ClsLine LL1 = new ClsLine(aaa, pp);
                    double aa1 = LL1.Angle();
                    ClsFigList v2 = new ClsFigList();
                    // v2 is replaced by the list that OrdJoint returns. Items 0, 1 and 2 of it are
                    // cast to ClsLine below, so a result with fewer items or other types throws
                    // there.
                    v2 = v2.OrdJoint(aaa, aa1, la, lb);
                    vecDrF.Add(v2);
                    vecDrF.Draw(Gp, Csd, CLayer); //描画

                    // Without sw 1 the joint is only drawn and nothing is added to vecFigElm. With
                    // it, pos1 and pos2 come from cross (arc) or crsllp (line) on the first two
                    // joint items, Divide gives the pieces added to v2, and the found element is
                    // removed with UndoDelCmd.
                    if (sw == 1)
                    {
                        ClsXYZ pos1 = new ClsXYZ();
                        ClsXYZ pos2 = new ClsXYZ();
                        if (obj.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc dd1 = (ClsArc)obj;
                            pos1 = dd1.cross(v2[0], pp);
                            pos2 = dd1.cross(v2[1], pp);
                            ClsFigList v3 = dd1.Divide(pos1, pos2);
                            v2.Add2(v3);
                            vecFigElm.UndoDelCmd(obj); //形状リストから除去
                        }
                        else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine dd2 = (ClsLine)obj;
                            pos1 = dd2.crsllp((ClsLine)v2[0]);
                            pos2 = dd2.crsllp((ClsLine)v2[1]);
                            ClsFigList v3 = dd2.Divide(pos1, pos2);
                            v2.Add2(v3);
                            vecFigElm.UndoDelCmd(obj); //形状リストから除去
                        }
                        ClsLine aLine1 = (ClsLine)v2[0];
                        ClsLine aLine2 = (ClsLine)v2[1];
                        // The first two joint lines get their start points set to pos1 and pos2
                        // and are colored blue; the third line is colored black.
                        aLine1.Sp.Set(pos1);
                        aLine2.Sp.Set(pos2);
                        aLine1.Em.FigColor = ClsColor.LColor_BLUE;
                        aLine2.Em.FigColor = ClsColor.LColor_BLUE;
                        ClsLine aLine3 = (ClsLine)v2[2];
                        aLine3.Em.FigColor = ClsColor.LColor_BLACK;

                        //定義を極細リストへ移し変える
                        vecFigElm.Add(v2);
                    }
                }
            }
        }
    }
}
