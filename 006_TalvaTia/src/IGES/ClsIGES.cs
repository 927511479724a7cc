/*
 * Reads an IGES file into a figure list and builds the fixed-column 80-character records used when
 * writing one. Load runs the whole import chain in order: the file's lines go into a
 * ClsIgesDataList, ClsIgesDataLists.Divide splits them, and ppList.Analyze turns them into the
 * ClsFigList kept in Figlist. On the writing side, start and global records are built by IgsHeader
 * and IgsHeaderG, and parameter records by SetIgesDataP through IgesPdataDivide. All of them share
 * one layout: data padded by StrAddSpace to 72 columns, a section letter in column 73, and a
 * sequence number right-aligned in seven columns by StrNoData. ElmName maps an entity type and
 * form number to a display name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using TalvaTia.SYS;
using TalvaTia.IGES.Data;
using TalvaTia.FigList;
// *************************************************************
// *	　プログラム名	:ClsIGES.cs
// *	　プログラム説明	:IGES取込クラス
// *	　機能	:IGES取込
// *	　バージョン　  :Ver.0.0
// *************************************************************
namespace TalvaTia.IGES
{
    /// <summary>
    /// IGES処理クラス
    /// </summary>
    public class ClsIGES
    {
        /// <summary>
        /// IGESデータの配列
        /// </summary>
        ClsIgesDataLists DataList = new ClsIgesDataLists();
        /// <summary>
        /// The figures of the last Load
        /// </summary>
        public ClsFigList Figlist = new ClsFigList();
        /// <summary>
        /// クラスコンストラクタ
        /// </summary>
        public ClsIGES()
        {
        }
        /// <summary>
        /// IGESデータの取込
        /// </summary>
        /// <param name="strFlnm">IGESファイル名</param>
        public void Load(string strFlnm)
        {
            // The steps depend on each other in this order: the raw lines come first, then Set
            // fills the single list, then Divide sorts it into ClsIgesDataLists, and only then can
            // ppList be analyzed.
            ArrayList strList = ClsSystem.GetStringData(0, strFlnm);
            ClsIgesDataList datalist = new ClsIgesDataList();
            datalist.Set(strList);
            ClsIgesDataLists dataDatas = new ClsIgesDataLists();
            dataDatas.Divide(datalist);
            // DataList is replaced before Analyze runs, so if Analyze throws, DataList already
            // holds the new file while Figlist still holds the figures of the previous Load.
            DataList = dataDatas;
            Figlist = dataDatas.ppList.Analyze();
        }

        /// <summary>
        /// IGES出力 Header作成
        /// </summary>
        /// <param name="Flnm">ファイル名</param>
        /// <returns></returns>
        public ArrayList IgsHeader(string Flnm)
        {
            ArrayList strList = new ArrayList();

            String rec;
            // This start record is added as a complete literal line ending in the S code and
            // sequence 1, so it does not pass through SetIgesData.
            rec = "MtCAM IGES File using                                                   S      1";
            strList.Add(rec);
            // The global records follow the single start record, and IgsHeaderG numbers them from
            // 1 again.
            ArrayList strHeader = IgsHeaderG(Flnm);
            foreach (string rc in strHeader)
            {
                strList.Add(rc);
            }
            return strList;
        }
        /// <summary>
        /// IGESデータ Headerデータ作成
        /// </summary>
        /// <param name="Flnm">ファイル名</param>
        /// <returns></returns>
        public ArrayList IgsHeaderG(string Flnm)
        {
            ArrayList strList = new ArrayList();
            string rec = "";
            int ln = Flnm.Length;
            // Builds a Hollerith string, the character count followed by H and then the text. For
            // Flnm "part.igs" (8 characters) the result is "8Hpart.igs".
            string flnms = ln.ToString() + "H" + Flnm.ToString();
            // The first two global parameters, 1H, and 1H;, declare comma as the parameter
            // delimiter and semicolon as the record delimiter, and the Hollerith file name follows
            // them. For "part.igs" rec is "1H,,1H;,8Hpart.igs", which is 18 characters.
            rec = "1H,,1H;," + flnms;
            int No = 1;
            // Only 72 data columns fit on a record. A 70-character name gives "70H" plus 70
            // characters, which is 73, so rec has 81 characters: the first 72 go on G record 1 and
            // the remaining 9 on G record 2.
            if (rec.Length > 72)
            {
                string rc1 = rec.Remove(72);
                rc1 = SetIgesData(rc1, 'G', No);
                strList.Add(rc1);
                No = No + 1;
                // Everything after column 72 becomes one second record, and that remainder is not
                // split again.
                string rc2 = rec.Substring(72);
                rc2 = SetIgesData(rc2, 'G', No);
                strList.Add(rc2);
                No = No + 1;
            }
            else
            {
                string rc2 = SetIgesData(rec, 'G', No);
                strList.Add(rc2);
                No = No + 1;
            }
            return strList;
        }
        /// <summary>
        /// Iges出力
        /// </summary>
        /// <param name="str">対象STRING</param>
        /// <param name="cc">種別</param>
        /// <param name="no">通し番号</param>
        /// <returns></returns>
        public string SetIgesData(string str, char cc, int no)
        {
            // Pads to 72 columns, puts the section letter in column 73 and adds a 7-column
            // sequence number. SetIgesData("abc", 'G', 3) gives "abc", then 69 spaces, then "G"
            // and "      3", which is 80 characters. Text longer than 72 is not cut.
            string rs1 = StrAddSpace(str, 72);
            rs1 += cc.ToString();
            string rs2 = StrNoData(no, 7);
            rs1 += rs2;
            return rs1;
        }
        /// <summary>
        /// Iges出力
        /// </summary>
        /// <param name="str">対象STRING</param>
        /// <param name="no">通し番号</param>
        /// <returns></returns>
        public string SetIgesDataNo(string str, int no)
        {
            // Pads to 73 columns and adds no letter, so column 73 holds whatever the caller's text
            // has there, or a space.
            string rs1 = StrAddSpace(str, 73);
            string rs2 = StrNoData(no, 7);
            rs1 += rs2;
            return rs1;
        }
        /// <summary>
        /// Iges出力　Pデータ
        /// </summary>
        /// <param name="str">対象STRING</param>
        /// <param name="na">サイズ</param>
        /// <param name="nb">通し番号</param>
        /// <returns></returns>
        public ArrayList SetIgesDataP(string str, int na, int nb)
        {
            // strNa ends the data part of each line: na finishes just before column 73 and "P"
            // sits in column 73. For na = 1, strNa is "1P", so each line carries 71 columns of
            // data.
            string rNstr = na.ToString() + "P";
            string strPRc = str;
            ArrayList strList = IgesPdataDivide(strPRc, rNstr);
            // The same sequence number nb is appended to every line that str is split into.
            string strS = StrNoData(nb, 7);
            ArrayList NewList = new ArrayList();
            foreach (string rPdatac in strList)
            {
                string rPdata = rPdatac + strS;
                NewList.Add(rPdata);
            }
            return NewList;
        }
        /// <summary>
        /// IgesのPデータ分割
        /// </summary>
        /// <param name="str">対象STRING</param>
        /// <param name="strNa">データサイズ</param>
        /// <returns></returns>
        public ArrayList IgesPdataDivide(string str, string strNa)
        {
            ArrayList coList = new ArrayList();
            int ln = str.Length;
            int ln2 = strNa.Length;
            // The whole record is kept on one line when its text plus strNa fits in 73 columns.
            // Otherwise it is split at commas so that no field is broken across lines.
            if (ln + ln2 > 73)
            {
                string[] strAry = str.Split(',');
                int Ctd = strAry.Length;
                string sr = "";
                for (int fx = 0; fx < Ctd; fx++)
                {
                    // Split removes the commas, so each field gets its comma back except the last
                    // one, which keeps its own terminator such as ";".
                    string srF = strAry[fx] + (fx < Ctd - 1 ? "," : "");
                    string srS = sr + srF;
                    // Fields are packed greedily while the line stays strictly below 73 columns.
                    // With strNa "1P" (length 2) at most 70 data characters go on a line before it
                    // is flushed.
                    if (srS.Length + ln2 < 73)
                    {
                        sr = srS;
                        continue;
                    }
                    else
                    {
                        // The packed text is padded so that strNa lands at columns 72–73, and the
                        // field that did not fit starts the next line.
                        string rsS = StrAddSpace(sr, 73 - ln2) + strNa;
                        coList.Add(rsS);
                        sr = srF;
                        continue;
                    }
                }
                // Flushes the last partly filled line, which the loop itself never emits.
                if (sr.Length > 0)
                {
                    coList.Add(StrAddSpace(sr, 73 - ln2) + strNa);
                }
            }
            else
            {
                // Short record: one line, padded so strNa ends at column 73.
                string rsS = StrAddSpace(str, 73 - ln2) + strNa;
                coList.Add(rsS);
            }
            return coList;
        }
        /// <summary>
        /// データにSPACEを追加
        /// </summary>
        /// <param name="str">対象STRING</param>
        /// <param name="ct">サイズ</param>
        /// <returns></returns>
        public string StrAddSpace(string str, int ct)
        {
            int ln = str.Length;
            // Only pads up to ct. A string already ct or more characters long is returned
            // unchanged and is never truncated.
            for (int fx = ln; fx < ct; fx++)
            {
                str += " ";
            }
            return str;
        }
        /// <summary>
        /// データにSPACEを付加して所定の桁数のものにする
        /// </summary>
        /// <param name="No">整数</param>
        /// <param name="ctA">桁数</param>
        /// <returns></returns>
        public string StrNoData(int No, int ctA)
        {
            // Right-aligns No in ctA columns. ctA spaces are placed in front of the digits, and
            // then only the last ctA characters are kept. For StrNoData(42, 7) that is 7 spaces
            // plus "42", 9 characters, and Substring(2) gives "     42". A number with more than
            // ctA digits loses its leading digits: 12345678 in 7 columns becomes "2345678".
            string resStr = " ";
            resStr = StrAddSpace(resStr, ctA) + No.ToString();
            int ln = resStr.Length;
            string resStr2 = resStr.Substring(ln - ctA);
            return resStr2;
        }
        /// <summary>
        /// Iges要素タイプ名
        /// </summary>
        /// <param name="Entity">Entity</param>
        /// <param name="Form">Form</param>
        /// <returns></returns>
        public string ElmName(int Entity, int Form)
        {
            string sp = "";

            // Form is read only for types 402 and 406. Every other type is named by Entity alone,
            // and any number not listed gives "INVALID ENTITY".
            switch (Entity)
            {
                case 0: sp = "NULL ENTITY"; break;
                case 100: sp = "Circular Arc"; break;
                case 102: sp = "Composite Curve"; break;
                case 104: sp = "Conic Arc"; break;
                case 106: sp = "Copious Data"; break;
                case 108: sp = "Plane"; break;
                case 110: sp = "Line"; break;
                case 112: sp = "Parametric Spline Curve"; break;
                case 114: sp = "Parametric Spline Surfce"; break;
                case 116: sp = "Point"; break;
                case 118: sp = "Ruled Surface"; break;
                case 120: sp = "Surface of Revolution"; break;
                case 122: sp = "Tabulated Cylinder"; break;
                case 123: sp = "#Direction Entity"; break;
                case 124: sp = "Matrix"; break;
                case 125: sp = "Flash"; break;
                case 126: sp = "B-Spline Curve"; break;
                case 128: sp = "B-Spline Surface"; break;
                case 130: sp = "offset Curve"; break;
                case 132: sp = "Connect Point"; break;
                case 134: sp = "Node"; break;
                case 136: sp = "Finite"; break;
                case 138: sp = "Nodal Displacement"; break;
                case 140: sp = "offset Surface"; break;
                case 141: sp = "Boundary"; break;
                case 142: sp = "Curve on a Parametric Surface"; break;
                case 143: sp = "Bounded Surface"; break;
                case 144: sp = "Trimmed Surface"; break;
                case 146: sp = "Nodal Results"; break;
                case 148: sp = "Element Results"; break;
                case 150: sp = "Block"; break;
                case 152: sp = "Right Angular Wedge"; break;
                case 154: sp = "Right Circular Cylinder"; break;
                case 156: sp = "Right Circular Cone Frustum"; break;
                case 158: sp = "Sphere"; break;
                case 160: sp = "Torus"; break;
                case 162: sp = "Solid of Revolution"; break;
                case 164: sp = "Solid of Linear Extrusion"; break;
                case 168: sp = "Ellipsoid"; break;
                case 180: sp = "Boolean"; break;
                case 182: sp = "Selected Component"; break;
                case 184: sp = "Solid Assembly"; break;
                case 186: sp = "#Manifold Solid B-Rep Object"; break;
                case 190: sp = "#Plane Surface"; break;
                case 192: sp = "#Right Circular Cylindrical"; break;
                case 194: sp = "#Right Circular Conical Surf"; break;
                case 196: sp = "#Spherical Surface"; break;
                case 198: sp = "#Toroidal Surface"; break;
                case 202: sp = "Angular Dimension"; break;
                case 204: sp = "Curve Dimension"; break;
                case 206: sp = "Diameter Dimension"; break;
                case 208: sp = "Flag Note"; break;
                case 210: sp = "General Label"; break;
                case 212: sp = "General Note"; break;
                case 213: sp = "New General Note"; break;
                case 214: sp = "Leader ( Arrow )"; break;
                case 216: sp = "Linear Dimension"; break;
                case 218: sp = "Ordinate Dimension"; break;
                case 220: sp = "Point Dimension"; break;
                case 222: sp = "Radius Dimension"; break;
                case 228: sp = "Genaral Symbol"; break;
                case 230: sp = "Sectioned Area"; break;
                case 302: sp = "Associativity Definition"; break;
                case 304: sp = "Line Font Definition"; break;
                case 306: sp = "Macro Definition"; break;
                case 308: sp = "Subfigure Definition"; break;
                case 310: sp = "Text Font Definition"; break;
                case 312: sp = "Text Display Definition"; break;
                case 314: sp = "Color Definition"; break;
                case 316: sp = "Units Data"; break;
                case 320: sp = "Network Subfigure Definition"; break;
                case 322: sp = "Attribute Table Definition"; break;
                // For type 402 the name depends on the form number. Forms 1, 7, 14 and 15 all give
                // "Group", and unlisted forms give "INVALID ENTITY".
                case 402:
                    switch (Form)
                    {
                        case 1: sp = "Group"; break;
                        case 2: sp = "External Logical Reference"; break;
                        case 3: sp = "View Visible"; break;
                        case 4: sp = "View Visible,Color,L-weight"; break;
                        case 5: sp = "Entity Label Display"; break;
                        case 7: sp = "Group"; break;
                        case 9: sp = "sgl.Parent Assosi..."; break;
                        case 12: sp = "External Reference File Index"; break;
                        case 13: sp = "Dimensioned Geometry Ass.."; break;
                        case 14: sp = "Group"; break;
                        case 15: sp = "Group"; break;
                        case 16: sp = "Planar Assosiativity"; break;
                        case 18: sp = "Flow"; break;
                        case 19: sp = "Segmented Views Visible"; break;
                        case 20: sp = "#Piping Flow Associativity"; break;
                        case 21: sp = "#Dimensioned Geometry Assoc"; break;
                        default: sp = "INVALID ENTITY"; break;
                    };
                    break;
                case 404: sp = "Drawing"; break;
                // Type 406 is named by its form number in the same way, with the same "INVALID
                // ENTITY" fallback for unlisted forms.
                case 406:
                    switch (Form)
                    {
                        case 1: sp = "Definition Levels"; break;
                        case 2: sp = "Region Restriction"; break;
                        case 3: sp = "Level Function"; break;
                        case 4: sp = "Region Fill"; break;
                        case 5: sp = "Line Widening"; break;
                        case 6: sp = "Drilled Hole"; break;
                        case 7: sp = "Referrence Designator"; break;
                        case 8: sp = "Pin Number"; break;
                        case 9: sp = "Part Number"; break;
                        case 10: sp = "Hierarchy"; break;
                        case 11: sp = "Tabular Data"; break;
                        case 12: sp = "External Reference File"; break;
                        case 13: sp = "Nominal Size"; break;
                        case 14: sp = "Flow Line Specification"; break;
                        case 15: sp = "Name"; break;
                        case 16: sp = "Drawing Size"; break;
                        case 17: sp = "Drawing Units"; break;
                        case 18: sp = "Intercharacter Spacing"; break;
                        case 19: sp = "Line Font"; break;
                        case 20: sp = "Highlight"; break;
                        case 21: sp = "Pick"; break;
                        case 22: sp = "Uniform Rectangular"; break;
                        case 23: sp = "Assosiativity Group Table"; break;
                        case 24: sp = "#Level to LEP Layer Map"; break;
                        case 25: sp = "#LEP Artwork Stackup"; break;
                        case 26: sp = "#LEP Drilled Hole"; break;
                        case 27: sp = "#Generic Data"; break;
                        case 28: sp = "#Dimension Units"; break;
                        case 29: sp = "#Dimension Tolerance"; break;
                        case 30: sp = "#Dimension Display Data"; break;
                        case 31: sp = "#Basic Dimension"; break;
                        case 32: sp = "#Drawing Sheet Approval"; break;
                        case 33: sp = "#Drawing Sheet ID"; break;
                        case 34: sp = "#Underscore Property"; break;
                        case 35: sp = "#Overscore Property"; break;
                        case 36: sp = "#Closure Property"; break;
                        default: sp = "INVALID ENTITY"; break;
                    };
                    break;
                case 408: sp = "Singular Subfigure Instance"; break;
                case 410: sp = "View"; break;
                case 412: sp = "Rectangular Array Subfigure"; break;
                case 414: sp = "Circular Array Subfigure"; break;
                case 416: sp = "External Reference"; break;
                case 418: sp = "Nodal Load / Constraint"; break;
                case 420: sp = "Network Sugfigre Instance"; break;
                case 422: sp = "Attribute Table Instance"; break;
                case 430: sp = "Solid Instance"; break;
                case 502: sp = "#Vertex Entity"; break;
                case 504: sp = "#Edge Entity"; break;
                case 508: sp = "#Loop Entity"; break;
                case 510: sp = "#Face Entity"; break;
                case 514: sp = "#Shell Entity"; break;
                default: sp = "INVALID ENTITY"; break;
            };
            return sp;
        }
    }
}
