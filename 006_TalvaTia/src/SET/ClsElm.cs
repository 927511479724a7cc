/*
 * Holds the header shared by every figure: a delete flag, a type code, a layer, a color code, a
 * line type and a width. The defaults come from the global basic settings or from a given
 * ClsSetData. The header is written as five comma-separated integers (without Del) or as binary
 * (with Del), and read back from either form in the same field order. Drawing code can ask
 * GetFigCol for a color that stays visible against the background in a ClsSetData. ClsElmType
 * lists the type codes stored in FigType.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;

using ClsSYS = TalvaTia.SYS;

namespace TalvaTia.SET
{
    //====================================
    // 
    //　図形　Header部　ClsElm
    //
    //　変数
    //      Del         : Del (0:未削除/1:削除指定有り)
    //      FigType     : 図形タイプ
    //      Layer       : Layer
    //      FigColor    : 図形色
    //      LineType    : LineType
    //      LineWidth   : 図形幅
    //
    //  メソッド
    //      Init        : 初期化
    //      Set         : Set Data
    //      ToString()  : ToString
    //
    //      string Save()               : String 書き込み
    //      ClsElm Load(string str)     : String Header Load
    //
    //      void Save(BinaryWriter obj) : バイナリ書き込み
    //      int Load(BinaryReader obj)  : バイナリ読み込み
    //
    //      図形共通
    //      SetDel()    : 削除フラグをＯＮにする	
    //      SetUnDel()  : 削除フラグをＯＦＦにする	
    //      ChkDel()    : 削除フラグをチェック(return ON:true)
    //
    //      GetFigCol() : 色チェックして色を取得
    //                   (Black,White Check)
    //                   (色と下地色が同じならReverseして色取得）
    //
    //=====================================


    public class ClsElmType
    {
        //=======================
        //　図形Type  
        //
        //=======================
        public const int Fig_ANY = 0;       // Any

        /// <summary>
        /// Codes are grouped by hundreds per kind of figure. Variants take nearby numbers, such as
        /// 400 and 401 for text, and 500 to 545 for the dimension types.
        /// </summary>
        public const int Fig_POINT = 100;    // 点

        public const int Fig_LINE = 200;    // 線

        public const int Fig_SQUARE = 250;    // 四角形

        public const int Fig_ARC = 300;    // 円

        public const int Fig_TEXT = 400;    // TEXT
        public const int Fig_TEXT2 = 401;    // TEXT

        public const int Fig_DIM = 500;    //  寸法線
        public const int Fig_DIM2 = 510;    //  寸法線
        public const int Fig_DIMA = 520;    //  寸法線 Angle
        public const int Fig_DIMP = 530;    //  寸法線 位置指定
        public const int Fig_DIMR = 540;    //  寸法線 半径
        public const int Fig_DIMD = 545;    //  寸法線 直径

        public const int Fig_NCDT = 600;    //  NC Data 


        public const int Fig_Tana = 700;    // 棚
        public const int Fig_Node = 701;    // 棚 Node
        public const int Fig_Branch = 702;    // 棚 Branch
        public const int Fig_WjLeed = 710;      // ワイヤ誘導線(SW)


        public const int Fig_TRIANGLE = 1100;    // 三角形

        public const int Fig_PLANE = 1200;    // Plane

        public const int Fig_CUBE = 1300;    // Cube

        public const int Fig_SPHERE = 1400;   // SPHERE

        public const int Fig_CONE = 1500;   // CONE

        public const int Fig_PYRAMID = 1600;   // 角錐

        public const int Fig_CYLINDER = 1700;   // CYLINDER

        public const int Fig_PLANE2 = 2100;     // Plane２
        public const int Fig_VectorF = 2200;     // VectorF
    }

    public class ClsElm
    {

        /// <summary>
        /// A byte rather than a bool so it can be written and read as a single byte in the binary
        /// format. Only the value 1 counts as deleted in ChkDel.
        /// </summary>
        public byte Del = 0;        // Del (0:未削除/1:削除指定有り)

        public int FigType = 0;        // 図形Type

        public int Layer = 0;        //Layer

        /// <summary>
        /// An LColor code from ClsColor, not a System.Drawing.Color.
        /// </summary>
        public int FigColor = 0;        //図形色

        public int LineType = 0;        //LineType

        public int LineWidth = 1;        // 図形幅


        //=================================
        // 初期化
        //=================================
        public ClsElm()
        {
            // The default constructor takes layer, color, line type and width from the global
            // ClsSYS.ClsBasicSetData.BasicSetData at the moment of construction, and leaves
            // FigType at 0 (Fig_ANY).
            Init();
        }

        //=================================
        // 形状　構造体初期化(Default Data)
        //=================================
        public ClsElm(int figType, ClsSetData SetData)
        {
            Init(figType, SetData);
        }
        //=================================
        // 形状　構造体初期化(Default Data)
        //=================================
        public void Init()
        {
            Del = 0;        // Del (0:未削除/1:削除指定有り)

            FigType = 0;        // 図形Type
            // These reads reflect the global settings at call time. Later changes to BasicSetData
            // do not reach an element that already exists.
            Layer = ClsSYS.ClsBasicSetData.BasicSetData.Layer;               // Layer
            FigColor = ClsSYS.ClsBasicSetData.BasicSetData.LineCol;
            LineType = ClsSYS.ClsBasicSetData.BasicSetData.LineType;
            LineWidth = ClsSYS.ClsBasicSetData.BasicSetData.LineWidth;
        }

        //=================================
        // 形状　構造体初期化(Default Data)
        //=================================
        public void Init(ClsSetData SetData)
        {
            Del = 0;        // Del (0:未削除/1:削除指定有り)

            // This overload also resets FigType to 0, so a caller that needs a type must set it
            // afterwards or use Init(int, ClsSetData).
            FigType = 0;        // 図形Type
            Layer = SetData.Layer;               // Layer
            FigColor = SetData.LineCol;
            LineType = SetData.LineType;
            LineWidth = SetData.LineWidth;
        }

        //=================================
        // 形状　構造体初期化(Default Data)
        //=================================
        public void Init(int figType, ClsSetData SetData)
        {
            Del = 0;        // Del (0:未削除/1:削除指定有り)

            FigType = figType;        // 図形Type
            Layer = SetData.Layer;               // Layer
            FigColor = SetData.LineCol;
            LineType = SetData.LineType;
            LineWidth = SetData.LineWidth;
        }

        //=================================
        // 形状　構造体初期化(Default Data　指定時)
        //=================================
        public void Init(int figType, int lay, int col, int lineType, int lineWidth)
        {
            Del = 0;        // Del (0:未削除/1:削除指定有り)

            FigType = figType;        // 図形Type
            Layer = lay;               // Layer
            FigColor = col;
            LineType = lineType;
            LineWidth = lineWidth;
        }
        //=================================
        // 形状　構造体SET
        //=================================
        public void Set(ClsElm obj)
        {
            // A field-by-field copy, so later changes to obj do not affect this header.
            Del = obj.Del;
            FigType = obj.FigType;
            Layer = obj.Layer;
            FigColor = obj.FigColor;
            LineType = obj.LineType;
            LineWidth = obj.LineWidth;
        }

        //=================================
        // 形状　構造体SET レイヤ、色、線巾変更
        //=================================
        public void Set(int lay, int col, int width)
        {
            // Only layer, color and width change. Del, FigType and LineType are kept.
            Layer = lay;               // Layer
            FigColor = col;
            LineWidth = width;
        }


        //=================================
        //
        // ファイル保存用にデータを文字列にする
        //
        //=================================
        public override System.String ToString()
        {
            // Produces the same five fields as Save(), for example "200,1,6,0,2", and leaves out
            // Del.
            String tmp;
            tmp = FigType + ",";

            tmp = tmp + Layer + ",";
            tmp = tmp + FigColor + ",";
            tmp = tmp + LineType + ",";
            tmp = tmp + LineWidth;

            return tmp;
        }

        //=================================
        //
        // ファイル保存用にデータを文字列にする
        //
        //=================================
        public string Save()
        {
            string tmp;

            // The text form holds FigType, Layer, FigColor, LineType and LineWidth in that order,
            // with commas between them and none at the end. The delete flag is not part of this
            // format.
            tmp = FigType + ",";
            tmp = tmp + Layer + ",";
            tmp = tmp + FigColor + ",";
            tmp = tmp + LineType + ",";
            tmp = tmp + LineWidth;

            return tmp;
        }

        //==================================
        //　図形  Load
        //　
        //　引数　str(文字列)
        //===================================
        public ClsElm Load(string str)
        {
            int count, num, jj;
            int nn;

            num = ClsSYS.ClsValue.StrToInt(str.Substring(0, 1));

            //　配列の長さ(各数（,区切り数の検索　及びデータ数の確認）
            ArrayList al = new ArrayList();
            // The code uses each entry of al as the character index where a field ends. It reads
            // five of them, al[0] to al[4], one per field.
            al = ClsSYS.ClsValue.GetCtComma(str);
            count = al.Count;

            // A short count is only logged through ClsSystem.Out. Parsing still goes on, and
            // indexing al past its end throws.
            if (count < 6)
            {
                ClsSYS.ClsSystem.Out(" Data Error ClsDrawFig Data Count =" + count);
            }

            nn = 0;

            // Fig Type 
            jj = (int)al[0];
            // The first field starts at 0, so the index of its end is also its length. For
            // "200,1,6,0,2," with ends at 3, 5, 7, 9 and 11, this reads "200".
            FigType = ClsSYS.ClsValue.StrToInt(str.Substring(nn, jj));

            nn = jj + 1;
            jj = (int)al[1];
            // Each later field starts one past the previous end. With that string, Layer reads
            // Substring(4, 1), which is "1".
            Layer = ClsSYS.ClsValue.StrToInt(str.Substring(nn, jj - nn));

            nn = jj + 1;
            jj = (int)al[2];
            FigColor = ClsSYS.ClsValue.StrToInt(str.Substring(nn, jj - nn));

            nn = jj + 1;
            jj = (int)al[3];
            LineType = ClsSYS.ClsValue.StrToInt(str.Substring(nn, jj - nn));

            nn = jj + 1;
            jj = (int)al[4];
            // The fifth field ends at al[4]. In the example, Substring(10, 1) gives "2", so that
            // string needs a separator after LineWidth as well.
            LineWidth = ClsSYS.ClsValue.StrToInt(str.Substring(nn, jj - nn));

            return this;
        }


        //==================================
        //　図形  Save
        //　Binary File 保存
        //===================================
        public void Save(BinaryWriter obj)
        {
            // Fig Type 
            obj.Write(Del);

            // The binary layout is one byte for Del followed by five Int32 values, 21 bytes in
            // total. Load(BinaryReader) must read them in exactly this order.
            obj.Write(FigType);
            obj.Write(Layer);
            obj.Write(FigColor);
            obj.Write(LineType);
            obj.Write(LineWidth);
        }

        //===================================
        //　図形  Load
        //　Binary Data　から読み込み
        //　return read ok:0  read error: -1
        //===================================
        public int Load(BinaryReader obj)
        {
            // Reads in the same order that Save(BinaryWriter) writes. If the stream ends or fails
            // partway, the fields read before the failure keep their new values.
            try
            {
                Del = obj.ReadByte();
                FigType = obj.ReadInt32();
                Layer = obj.ReadInt32();
                FigColor = obj.ReadInt32();
                LineType = obj.ReadInt32();
                LineWidth = obj.ReadInt32();
            }

            catch (System.IO.EndOfStreamException e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "Check");
                // An end-of-stream or I/O error shows a message box and returns -1. Other
                // exception types are not caught here.
                return -1;
            }
            catch (System.IO.IOException e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "Check");
                return -1;
            }

            return 0;
        }

        //==============================
        // 図形共通　削除フラグON
        //===============================
        public void SetDel()
        {
            Del = 1;          // 削除Flag ON
        }

        //==============================
        // 図形　削除フラグOFF(削除取り消し)
        //===============================
        public void SetUnDel()
        {
            Del = 0;          // 削除Flag OFF
        }

        //==============================
        // 図形共通 削除フラグチェック
        //===============================
        public bool ChkDel()
        {
            bool fg = false;
            // Any Del value other than 1, including values from a damaged file, counts as not
            // deleted.
            if (Del == 1) fg = true;

            return fg;
        }

        //=========================
        // 返却色　色指定
        // 下地と同じ色の場合はReverseする（Black,Whiteのみチェック）
        //
        // 引数
        //  ClsSetData SetData
        //
        //========================
        public int GetFigCol(ClsSetData SetData)
        {

            int fcol;


            // Only black and white are ever swapped, and only when the stored color equals
            // SetData.BackCol. The stored FigColor is never changed.
            fcol = FigColor;

            // Example: with BackCol 9 (white), a FigColor of 9 returns 0 (black). With BackCol 9,
            // a red figure (6) is returned as 6.
            if (fcol == SetData.BackCol)
            {
                if (fcol == ClsColor.LColor_BLACK) fcol = ClsColor.LColor_WHITE;
                // 線色が黒の時は、白にする
                else if (fcol == ClsColor.LColor_WHITE) fcol = ClsColor.LColor_BLACK;
                // 下地を白にしたので、線色が白の時は、黒にする
            }
            return fcol;
        }

        //=========================
        // 削除フラグ反転
        //========================
        public void DelReverse()
        {
            // Any value other than 1 becomes 1, so the toggle always ends at 0 or 1.
            if (Del == 1)
            {
                Del = 0;
            }
            else
            {
                Del = 1;
            }


        }


    }
}
