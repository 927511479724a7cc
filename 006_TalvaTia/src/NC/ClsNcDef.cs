/*
 * Holds the wire-cutting NC output conditions. These cover the output and input file names,
 * absolute or incremental coordinates, approach shape and radius, offset side, cut shape type,
 * leftover and return lengths, circle option and overcut length. Init sets the defaults and Set
 * copies from another instance. The remaining methods turn the same twelve saved values into and
 * out of a comma string, a string list and a binary stream, always in the order strNcFlnm,
 * strHfpFlnm, AbsInc, ApproachFig, ApproachR, Offset, CutNo, Nokosi, Modori, NcType, SwNcCircle,
 * OvCut. These methods have to change together whenever that order changes.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using TalvaTia.SYS;


namespace TalvaTia.NC
{
    /// <summary>
    /// ワイヤ加工条件用
    /// </summary>
    public class ClsNcDef
    {
        public ClsNcType CNcType = new ClsNcType();
        public byte ApproachFig = 0;
        public double ApproachR = 0;


        public const byte ApproachFigArc = 1;
        public const byte ApproachFigLin = 0;
        /// <summary>
        /// AbsInc holds Absolute (0) or Incremental (1). HfpFileSet treats any nonzero value as
        /// incremental.
        /// </summary>
        public byte AbsInc = 0;                    // 0 ：絶対値　
        public const byte Absolute   = 0;
        public const byte Incremental   = 1;
        /// <summary>
        /// Uses the OffsetNone, OffsetLeft and OffsetRight codes below (0, 1, 2), and Init sets it
        /// to OffsetNone.
        /// </summary>
        public int Offset = 0;                     
        
        /// <summary>
        /// Set copies this field, but it is not among the values written or read by any save or
        /// load method here.
        /// </summary>
        public int OffsetRvs = 0;                  // 逆回り時 0:無し 、左右 1 : 左  2:右

        public string strHfpFlnm = "";             // ハンディ ファイル名
        public string strNcFlnm = "";              // NCファイル名

        public const int OffsetNone = 0;
        public const int OffsetLeft = 1;
        public const int OffsetRight = 2;

        public int NcType = 11;                    // NCコードの種類　ワイヤー等

        public int CutNo = 1;                      // 出力データ形状
        // 1       閉じた形状
        // 31001   中心線
        public double Nokosi = 0;                  // 残し量
        public double Modori =0.0;                // 戻り量 

        public int SwNcCircle= 0;                  // NC出力の Circleオプション
        public double OvCut = 0.0;                   //オーバーカット長

        /// <summary>
        /// 
        /// </summary>
        public ClsNcDef()
        {
            Init();
        }
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // Defaults: incremental coordinates, a straight approach with radius 5, no offset, cut
            // shape 1, NC type 11, and zero leftover, return and overcut.
            strNcFlnm = "O2000";
            strHfpFlnm = "Wire(Seibu)";

            AbsInc = Incremental;

            ApproachFig = ApproachFigLin;
            ApproachR = 5;
            Offset = OffsetNone;
            OffsetRvs = OffsetNone;
            CutNo = 1;
            Nokosi = 0.0;
            Modori = 0.0;

            NcType = 11;

            SwNcCircle = 0;
            OvCut = 0.0;
        }


        /// <summary>
        /// データコピー
        /// </summary>
        /// <param name="dat"></param>
        public void Set(ClsNcDef dat)
        {
            strNcFlnm = dat.strNcFlnm;
            strHfpFlnm = dat.strHfpFlnm;                                // ハンディーファイル名

            AbsInc = (byte)(0xff & dat.AbsInc);
            ApproachFig = (byte)(0xff & dat.ApproachFig);
            ApproachR = dat.ApproachR;
            Offset = dat.Offset;
            OffsetRvs = dat.OffsetRvs;
            NcType = dat.NcType;
            CutNo = dat.CutNo;

            Nokosi = dat.Nokosi;
            Modori = dat.Modori;
            SwNcCircle = dat.SwNcCircle;
            OvCut = dat.OvCut;
        }

        /// <summary>
        /// 文字列変換 カンマ区切り文字 
        /// </summary>
        /// <returns></returns>
        public string toString()
        {
            // Every value, including the last, is followed by a comma, so the twelve values
            // produce a string that ends in ','.
            string wk = strNcFlnm + ",";                            // NC
            wk = wk + strHfpFlnm + ",";                                 // ハンディー

            wk = wk + AbsInc.ToString() + ",";
            wk = wk + ApproachFig.ToString() + ",";
            wk = wk + ApproachR.ToString() + ",";
            wk = wk + Offset.ToString() + ",";
            wk = wk + CutNo.ToString() + ",";
            wk = wk + Nokosi.ToString() + ",";
            wk = wk + Modori.ToString() + ",";

            wk = wk + NcType.ToString() + ",";
            wk = wk + SwNcCircle.ToString() + ",";
            wk = wk + OvCut.ToString() + ",";
            return wk;
        }

        /// <summary>
        /// CSV保存の復帰
        /// </summary>
        /// <param name="str"></param>
        public ClsNcDef GetData(string str)
        {
            // Reads this object's values from fixed comma positions 24 to 35 of a longer record,
            // in the order toString writes them. A short record is only logged, and reading
            // continues anyway. Returns this.
            ArrayList wks = new ArrayList();
            wks = ClsValue.GetCtComma(str);
            int TotalNumber = wks.Count;
            if (TotalNumber < 26)
                ClsSystem.Out(" Data Error ClsNcData Data Count =" + TotalNumber);

            strNcFlnm = ClsValue.GetStrCommaPos(str,24);
            strHfpFlnm= ClsValue.GetStrCommaPos(str, 25);

            AbsInc = ClsValue.GetByteCommaPos(str, 26);
            ApproachFig = ClsValue.GetByteCommaPos(str, 27);
            ApproachR = ClsValue.GetDoubleCommaPos(str, 28);
            Offset = ClsValue.GetIntCommaPos(str, 29);

            CutNo = ClsValue.GetIntCommaPos(str, 30);
            Nokosi = ClsValue.GetDoubleCommaPos(str, 31);
            Modori = ClsValue.GetDoubleCommaPos(str, 32);

            NcType = ClsValue.GetIntCommaPos(str, 33);
            SwNcCircle = ClsValue.GetIntCommaPos(str, 34);
            // Read as a double, so a fractional overcut such as 0.5 saved as "0.5" keeps its
            // fraction here.
            OvCut = ClsValue.GetDoubleCommaPos(str, 35);
            return this;
        }

        /// <summary>
        /// 文字列取扱い
        /// </summary>
        /// <param name="str"></param>
        /// <param name="Cmp1"></param>
        /// <param name="Cmp2"></param>
        /// <returns></returns>
        private string GetSubStr(string str, int Cmp1, int Cmp2)
        {
            // Returns the text strictly between two positions: for "a,bc,d" with Cmp1 = 1 and Cmp2
            // = 4 it gives "bc".
            return str.Substring(Cmp1 + 1, Cmp2 - Cmp1 - 1);
        }

        /// <summary>
        /// データ保存用にArrayListクラスにセット
        /// </summary>
        /// <returns></returns>
        public ArrayList Save()
        {
            // Returns the twelve values as strings in save order. ClsNcEnv.Save copies this list
            // into NcData.INI.
            ArrayList AList = new ArrayList();
            AList.Add(strNcFlnm);
            AList.Add(strHfpFlnm);

            AList.Add(AbsInc.ToString());
            AList.Add(ApproachFig.ToString());
            AList.Add(ApproachR.ToString());
            AList.Add(Offset.ToString());
            AList.Add(CutNo.ToString());
            AList.Add(Nokosi.ToString());
            AList.Add(Modori.ToString());

            AList.Add(NcType.ToString());
            AList.Add(SwNcCircle.ToString());
            AList.Add(OvCut.ToString());

            return AList;
        }
        public void Save(BinaryWriter obj)
        {
            // Writes two length-prefixed strings, then AbsInc and ApproachFig as single bytes,
            // ApproachR as a double, Offset and CutNo as 32-bit ints, Nokosi and Modori as
            // doubles, NcType and SwNcCircle as ints, and OvCut as a double. Load(BinaryReader)
            // reads exactly this sequence, so types and order must change together.
            obj.Write(strNcFlnm);
            obj.Write(strHfpFlnm);

            obj.Write(AbsInc);
            obj.Write(ApproachFig);
            obj.Write(ApproachR);
            obj.Write(Offset);
            obj.Write(CutNo);
            obj.Write(Nokosi);
            obj.Write(Modori);

            obj.Write(NcType);
            obj.Write(SwNcCircle);
            obj.Write(OvCut);

        }

        /// <summary>
        /// データ読み込み BinaryRead
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int Load(BinaryReader obj)
        {
            // Returns 0 on success, or -1 after showing a message box if the stream ends early or
            // fails. Fields read before the failure keep their new values.
            try
            {
                strNcFlnm = obj.ReadString();
                strHfpFlnm = obj.ReadString();
                AbsInc = obj.ReadByte();
                ApproachFig = obj.ReadByte();
                ApproachR = obj.ReadDouble();
                Offset = obj.ReadInt32();
                CutNo = obj.ReadInt32();
                Nokosi = obj.ReadDouble();
                Modori = obj.ReadDouble();
                NcType = obj.ReadInt32();

                SwNcCircle = obj.ReadInt32();
                OvCut = obj.ReadDouble();

            }
            catch (EndOfStreamException err)
            {
                MessageBox.Show(err.Message, "Check");
                return -1;
            }
            catch (IOException err)
            {
                MessageBox.Show(err.Message, "Check");
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// ファイル読み込みで使用 strListは12個　以前は11個
        /// </summary>
        /// <param name="strList"></param>
        public ClsNcDef Load(ArrayList strList)
        {
            // Accepts the 12-value layout from Save() or the older 11-value layout without OvCut.
            // Any other count shows a message and leaves every field unchanged. Returns this so
            // calls can be chained.
            int num = strList.Count;
            if (num == 12)
            {
                for (int ii = 0; ii < num; ii++)
                {
                    string st1 = (string)strList[ii];
                    switch (ii)
                    {
                        case 0: strNcFlnm = st1; break;
                        case 1: strHfpFlnm= st1; break;                       
                        case 2: AbsInc = ClsValue.StrToByte(st1); break;
                        case 3: ApproachFig = ClsValue.StrToByte(st1); break;
                        case 4: ApproachR = ClsValue.StrToDouble(st1); break;
                        case 5: Offset = ClsValue.StrToInt(st1); break;
                        case 6: CutNo = ClsValue.StrToInt(st1); break;
                        case 7: Nokosi = ClsValue.StrToDouble(st1); break;
                        case 8: Modori = ClsValue.StrToDouble(st1); break;
                        case 9: NcType = ClsValue.StrToInt(st1); break;
                        case 10: SwNcCircle = ClsValue.StrToInt(st1); break;
                        case 11: OvCut = ClsValue.StrToDouble(st1); break;
                    }
                }
            }
            else if (num == 11)
            {
                for (int ii = 0; ii < num; ii++)
                {
                    string st1 = (string)strList[ii];
                    switch (ii)
                    {
                        case 0: strNcFlnm = st1; break;
                        case 1: strHfpFlnm = st1; break;
                        case 2: AbsInc = ClsValue.StrToByte(st1); break;
                        case 3: ApproachFig = ClsValue.StrToByte(st1); break;
                        case 4: ApproachR = ClsValue.StrToDouble(st1); break;
                        case 5: Offset = ClsValue.StrToInt(st1); break;
                        case 6: CutNo = ClsValue.StrToInt(st1); break;
                        case 7: Nokosi = ClsValue.StrToDouble(st1); break;
                        case 8: Modori = ClsValue.StrToDouble(st1); break;
                        case 9: NcType = ClsValue.StrToInt(st1); break;
                        case 10: SwNcCircle = ClsValue.StrToInt(st1); break;
                        case 11: OvCut = ClsValue.StrToDouble(st1); break;
                    }
                }
                // The 11-value layout carries no overcut, so it is reset to 0 here.
                OvCut = 0.0;
            }
            else
            {
                MessageBox.Show(" Error NcDef Data ");
            }

            return this;
        }

        /// <summary>
        /// HFPファイル名 セット 拡張子付きに
        /// </summary>
        /// <param name="hfp"></param>
        /// <returns></returns>
        public string HfpFileSet(string strHfp)
        {
            // Uppercases the name and removes ".PAA" or ".PAI" wherever it occurs, then appends
            // the extension chosen by AbsInc. For example, "wire.paa" with AbsInc = 1 gives
            // "WIRE.PAI".
            string str = strHfp.ToUpper();
            str = str.Replace(".PAA", "");
            str = str.Replace(".PAI", "");
            if (AbsInc == 0) { str += ".PAA"; } else { str += ".PAI"; }
            return str;

        }
        /// <summary>
        /// HFPファイル名 セット 拡張子付きに
        /// </summary>
        /// <param name="hfp"></param>
        /// <returns></returns>
        public string HfpFileSet(int Sw, string strHfp)
        {
            // Works like the overload above, but the caller's Sw picks the extension instead of
            // AbsInc.
            string str = strHfp.ToUpper();
            str = str.Replace(".PAA", "");
            str = str.Replace(".PAI", "");
            if (Sw == 0) { str += ".PAA"; } else { str += ".PAI"; }
            return str;

        }
    }

}
