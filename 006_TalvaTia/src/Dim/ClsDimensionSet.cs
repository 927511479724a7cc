/*
 * Holds the settings for drawing dimension lines and their text, and stores them in several
 * formats: a comma line, fixed comma-field positions inside a longer line, and binary streams.
 * ClsDimensionSet carries the text and layout values and owns a ClsYaMaru for the arrow or circle
 * marks, which has its own parallel readers and writers. ClsDimMojiFmt and ClsDimMojiPos hold the
 * text-format and text-position codes with their named constants. Each reader must list fields in
 * the same order as its matching writer.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;

using TalvaTia.SYS;

namespace TalvaTia.Dim {
    //=============================
    //  寸法設定
    //
    public class ClsDimensionSet {
        //ファイル名
        public  string  strFlnm = "Dimension.SET";

        //計証記号設定
        public  ClsYaMaru   CYaMaru = new ClsYaMaru();

        //寸法線を描くコラムをしていする
        public  int     Col = 6;                    // コラムの0、数字の6、アルファベットの6ほか
        public  double  skima = 4.0;                // コラムヨリ伸ばす長さ
        public  double  mojiH = 5.0;                // 文字の高さ
        public  double  mojiW = 4.0;                // 文字の位置を表す 4ならば　４ｍｍ離れた位置に記入
        public  double  msKan = 1.0;                // 寸法線隙間（寸法が中に書く場合に隙間ができる）
                                                    //   ０：隙間無し　１：文字を基準に、0.5mm隙間　２：文字を基準に１ｍｍ隙間
        public  int     StrFmt = 0;                 // 文字書式
        public  int     StrPos = 0;                 // 記入位置
                                                    //   0:FREE                                      
        public ClsDimensionSet() {
            // The constructor runs Init, so a new instance starts with StrFmt 4 (strFmt4 in
            // ClsDimMojiFmt) rather than the 0 of the field initializer.
            CYaMaru.Init();
            Init();
        }

        /// <summary>
        /// Resets only this class's own fields; CYaMaru keeps its values.
        /// </summary>
        public void Init() {
            Col = 6;
            skima = 4.0;
            mojiH = 5.0;
            mojiW = 4.0;
            msKan = 1.0;
            StrFmt = 4;
            StrPos = 0;
        }

        public void SetScale( double scl ) {
            // Divides the text sizes by the scale, e.g. scale 2 turns mojiH 5.0 into 2.5; skima is
            // not scaled, a second call divides again, and a scale of 0 gives infinity.
            mojiH /= scl;
            mojiW /= scl;
            CYaMaru.SetScale(scl);
        }

        /// <summary>
        /// Copies every field, and copies the arrow settings field by field through CYaMaru.Set, so
        /// the two objects keep separate ClsYaMaru instances.
        /// </summary>
        public void Set( ClsDimensionSet obj ) {
            Col    = obj.Col;
            skima  = obj.skima;
            mojiH  = obj.mojiH;
            mojiW  = obj.mojiW;
            msKan  = obj.msKan;
            StrFmt = obj.StrFmt;
            StrPos = obj.StrPos;

            CYaMaru.Set(obj.CYaMaru);
        }

         public void Load(int sw, string str) {
            ArrayList clist = new ArrayList();
            // The list is used as character positions of commas, and each value is the text
            // between two of them. Here skima follows the fifth comma and StrPos the eleventh, so
            // the line carries five leading fields and needs at least twelve commas;
            // ClsYaMaru.Load continues after the twelfth.
            clist = ClsValue.GetCtComma(str);
            int ln = clist.Count;

            skima  = ClsValue.StrToDouble(str.Substring((int)clist[ 4] + 1, (int)clist[ 5] - (int)clist[ 4] - 1));
            mojiH  = ClsValue.StrToDouble(str.Substring((int)clist[ 5] + 1, (int)clist[ 6] - (int)clist[ 5] - 1));
            mojiW  = ClsValue.StrToDouble(str.Substring((int)clist[ 6] + 1, (int)clist[ 7] - (int)clist[ 6] - 1));
            Col    = ClsValue.StrToInt(str.Substring((int)clist[ 7] + 1, (int)clist[ 8] - (int)clist[ 7] - 1));
            msKan  = ClsValue.StrToDouble(str.Substring((int)clist[ 8] + 1, (int)clist[ 9] - (int)clist[ 8] - 1));
            StrFmt = ClsValue.StrToInt(str.Substring((int)clist[ 9] + 1, (int)clist[10] - (int)clist[ 9] - 1));
            StrPos = ClsValue.StrToInt(str.Substring((int)clist[10] + 1, (int)clist[11] - (int)clist[10] - 1));
         }

        //ファイルから読み込む
        public  void  LoadSet(int sw, string str) {
            ArrayList clist = new ArrayList();
            // The same reading scheme shifted down: skima follows the first comma and StrPos the
            // seventh, leaving one leading field, and ClsYaMaru.LoadSet picks up after the eighth
            // comma.
            clist = ClsValue.GetCtComma(str);
            int ln = clist.Count;

            skima  = ClsValue.StrToDouble(str.Substring((int)clist[ 0] + 1, (int)clist[ 1] - (int)clist[ 0] - 1));
            mojiH  = ClsValue.StrToDouble(str.Substring((int)clist[ 1] + 1, (int)clist[ 2] - (int)clist[ 1] - 1));
            mojiW = ClsValue.StrToDouble(str.Substring((int)clist[2] + 1, (int)clist[ 3] - (int)clist[ 2] - 1));
            Col    = ClsValue.StrToInt(str.Substring((int)clist[ 3] + 1, (int)clist[ 4] - (int)clist[ 3] - 1));
            msKan  = ClsValue.StrToDouble(str.Substring((int)clist[ 4] + 1, (int)clist[ 5] - (int)clist[ 4] - 1));
            StrFmt = ClsValue.StrToInt(str.Substring((int)clist[ 5] + 1, (int)clist[ 6] - (int)clist[ 5] - 1));
            StrPos = ClsValue.StrToInt(str.Substring((int)clist[ 6] + 1, (int)clist[ 7] - (int)clist[ 6] - 1));
        }

        public int Load(int sw, BinaryReader obj) {
            // Fields are read in the exact order Save(BinaryWriter) writes them, doubles and ints
            // interleaved, so a change to one side must be made to the other. A short or failing
            // stream shows a message box and returns -1, and fields read before the failure are
            // already overwritten.
            try {
                skima   = obj.ReadDouble();
                mojiH   = obj.ReadDouble();
                mojiW    = obj.ReadDouble();
                Col      = obj.ReadInt32();
                msKan    = obj.ReadDouble();
                StrFmt   = obj.ReadInt32();
                StrPos  = obj.ReadInt32();
            } catch (EndOfStreamException objError) {
                MessageBox.Show(objError.Message, "Check");
                return -1;
            } catch (IOException objError) {
                MessageBox.Show(objError.Message, "Check");
                return -1;
            }
            return 0;
        }

        public  string Save() {
            string      strData = "";

            // Writes the seven values in the order the private LoadSet(string) reads them back,
            // each followed by a comma. Doubles use the default ToString, so the decimal separator
            // follows the current culture.
            strData = strData + skima.ToString() + ",";
            strData = strData + mojiH.ToString() + ",";
            strData = strData + mojiW.ToString() + ",";
            strData = strData + Col.ToString() + ",";

            strData = strData + msKan.ToString() + ",";
            strData = strData + StrFmt.ToString() + ",";
            strData = strData + StrPos.ToString() + ",";

            return strData;
        }
        //テキストファイルへ書き出す
        public  string toString() {
            string      strData = "";

            // Produces the same text as Save(), and this is the line Save(string) writes to the
            // file.
            strData = strData + skima.ToString() + ",";
            strData = strData + mojiH.ToString() + ",";
            strData = strData + mojiW.ToString() + ",";
            strData = strData + Col.ToString() + ",";

            strData = strData + msKan.ToString() + ",";
            strData = strData + StrFmt.ToString() + ",";
            strData = strData + StrPos.ToString() + ",";

            return strData;
        }
        //書出しする
        public  void  Save(BinaryWriter obj) {
            // Binary order mirrored by Load(int, BinaryReader); CYaMaru is not written here and
            // has its own Save(BinaryWriter).
            obj.Write(skima);
            obj.Write(mojiH);
            obj.Write(mojiW);
            obj.Write(Col);
            obj.Write(msKan);
            obj.Write(StrFmt);
            obj.Write(StrPos);
        }

        public  void  Save(string strPath) {
            // Writes a single line to the file named by strFlnm under strPath; the arrow settings
            // are not part of it.
            string  strFile  = ClsFile.ClsFlnmData.MakeFlnm(strPath, strFlnm);
            string  strData  = toString();

            ArrayList   strList = new ArrayList();
            strList.Add(strData);
            ClsSystem.PutStringData(strFile, strList);
        }

        //テキストファイルから読み込む
        public  void  Load(string strPath) {
            string      strFile  = ClsFile.ClsFlnmData.MakeFlnm(strPath, strFlnm);

            // A missing file leaves the current values in place; otherwise only the first line is
            // parsed.
            if( File.Exists(strFile) == true ) {
                ArrayList   strList = new ArrayList();

                strList = ClsSystem.GetStringData(0, strFile);
                string  str = (string)strList[0];

                LoadSet(str);
            }
        }

        //テキストファイルから読み込むN
        private  void  LoadSet( string str ) {
            // Reads the pieces by index, so the line needs at least seven; the empty piece after
            // the trailing comma is ignored.
            string[]    data = str.Split(',');

            skima  = ClsValue.StrToDouble( data[ 0] );
            mojiH  = ClsValue.StrToDouble( data[ 1] );
            mojiW  = ClsValue.StrToDouble( data[ 2] );
            Col    = ClsValue.StrToInt( data[ 3] );
            msKan  = ClsValue.StrToDouble( data[ 4] );
            StrFmt = ClsValue.StrToInt( data[ 5] );
            StrPos = ClsValue.StrToInt( data[ 6] );
        }
    }

    //=============================
    //  文字書式設定
    //
    public  class   ClsDimMojiFmt {
        public  const   int strFmt0 = 0;    //自由
        public  const   int strFmt1 = 1;    //自動　無枠 *
        public  const   int strFmt2 = 2;    //自動　縦枠 *
        public  const   int strFmt3 = 3;    //縦枠横環付き
        public  const   int strFmt4 = 4;    //下枠横環付き反転  *
        public  const   int strFmt5 = 5;    //中抜き横環付き
        public  const   int strFmt6 = 6;    //中抜き横環付き反転 =*

        //文字書式
        public  int StrFmt = 0;

        public  ClsDimMojiFmt() {
            Init();
        }

        public  void  Init() {
            StrFmt = 0;
        }

        /// <summary>
        /// Values 1 to 6 are kept, and anything else, negative or above 6, becomes 0 (strFmt0).
        /// </summary>
        public  void Set( int chk ) {
            switch (chk) {
                case 1: StrFmt = 1; break;
                case 2: StrFmt = 2; break;
                case 3: StrFmt = 3; break;
                case 4: StrFmt = 4; break;
                case 5: StrFmt = 5; break;
                case 6: StrFmt = 6; break;
                default:StrFmt = 0; break;
            }
        }

        public  int GetStrFmt() {
            return StrFmt;
        }
    }

    //=============================
    //  文字位置設定
    //
    public  class   ClsDimMojiPos {
        public  const   int  MpFree   = 0;
        public  const   int  MpStart  = 1;
        public  const   int  MpEnd    = 2;
        public  const   int  MpCenter = 3;

        //記入位置
        public  int     StrPos = 0;

 
        public  ClsDimMojiPos() {
            Init();
        }

        public  void  Init() {
            StrPos = 0;
        }

        /// <summary>
        /// Only 1 to 3 are kept; any other value falls back to MpFree.
        /// </summary>
        public  void Set( int nn ) {
            switch (nn) {
                case 1: StrPos = 1; break;
                case 2: StrPos = 2; break;
                case 3: StrPos = 3; break;
                default:StrPos = 0; break;
            }
        }

        public  int GetStrPos() {
            return StrPos;
        }
    }

    //==============================
    // 寸法計証矢印設定
    // YaMaru
    //
    public  class   ClsYaMaru {
        public  const   int YaNon = 0;
        public  const   int YaSt  = 1;
        public  const   int YaEd  = 2;

        public  const   int YaIn  = 1;
        public  const   int YaOut = 0;

        public  static   int DimensionYa    = 0;
        public  static   int DimensionMaru  = 1;

        /// <summary>
        /// YaNon+YaSt+YaEd is 0+1+2 = 3, the start and end values combined.
        /// </summary>
        public  int     SwYa  = YaNon+YaSt+YaEd;    // 寸法の最初と最後に矢印を付ける
        public  int     SwIO  = YaIn; 
        public  int     YaMaru = 0;                 // 矢印と丸印
        public  double  YaLen  = 5.0;               // 矢印の横幅
        public  double  YaR    = 2.0;               // 矢印の先端と終点までの長さ mm
        public  double  YaAng  = 15.0;              // 矢印の尖り角度

        public  ClsYaMaru() {
            Init();
        }

        public  void  Init() {
            SwYa  = YaNon+YaSt+YaEd;
            SwIO  = YaIn; 
            YaMaru = 0;
            YaLen  = 5.0;
            YaR    = 2.0;
            YaAng  = 15.0;
        }

        public  void Set( ClsYaMaru Dat ) {
            SwYa  = Dat.SwYa;
            SwIO  = Dat.SwIO; 
            YaMaru = Dat.YaMaru;
            YaLen  = Dat.YaLen;
            YaR    = Dat.YaR;
            YaAng  = Dat.YaAng;
        }

        public  void SetScale( double scl ) {
            // Only the two lengths are scaled; YaAng is an angle and is left as it is.
            YaR    /= scl;
            YaLen  /= scl;
        }

        public  void   Load( string str ) {
            ArrayList   cList = new ArrayList();
            // Positional reading like ClsDimensionSet.Load: SwYa follows the twelfth comma and
            // YaAng the seventeenth, so the line needs at least eighteen commas.
            cList = ClsValue.GetCtComma(str);
            int     Ln = cList.Count;

            SwYa   = ClsValue.StrToInt(  str.Substring( (int)cList[11] + 1, (int)cList[12] - (int)cList[11] - 1 ) );
            SwIO   = ClsValue.StrToInt(  str.Substring( (int)cList[12] + 1, (int)cList[13] - (int)cList[12] - 1 ) );
            YaMaru = ClsValue.StrToInt(  str.Substring( (int)cList[13] + 1, (int)cList[14] - (int)cList[13] - 1 ) );
            YaLen  = ClsValue.StrToDouble( str.Substring( (int)cList[14] + 1, (int)cList[15] - (int)cList[14] - 1 ) );
            YaR    = ClsValue.StrToDouble( str.Substring( (int)cList[15] + 1, (int)cList[16] - (int)cList[15] - 1 ) );
            YaAng  = ClsValue.StrToDouble( str.Substring( (int)cList[16] + 1, (int)cList[17] - (int)cList[16] - 1 ) );
        }

        public  void   LoadSet( string str ) {
            ArrayList   cList = new ArrayList();
            // Shifted version matching ClsDimensionSet.LoadSet(int, string): SwYa follows the
            // eighth comma and YaAng the thirteenth, which needs at least fourteen commas.
            cList = ClsValue.GetCtComma(str);
            int     Ln = cList.Count;

            SwYa = ClsValue.StrToInt(str.Substring( (int)cList[7] + 1, (int)cList[8] - (int)cList[7] - 1 ) );
            SwIO = ClsValue.StrToInt(str.Substring( (int)cList[8] + 1, (int)cList[9] - (int)cList[8] - 1 ) );
            YaMaru = ClsValue.StrToInt(str.Substring((int)cList[9] + 1, (int)cList[10] - (int)cList[9] - 1));
            YaLen = ClsValue.StrToDouble(str.Substring((int)cList[10] + 1, (int)cList[11] - (int)cList[10] - 1));
            YaR   = ClsValue.StrToDouble(str.Substring((int)cList[11] + 1, (int)cList[12] - (int)cList[11] - 1));
            YaAng = ClsValue.StrToDouble(str.Substring((int)cList[12] + 1, (int)cList[13] - (int)cList[12] - 1));
        }

        public  int   Load( BinaryReader obj ) {
            // The order must mirror Save(BinaryWriter): three ints, then three doubles. A failure
            // shows a message box and returns -1.
            try {
                SwYa    = obj.ReadInt32();
                SwIO    = obj.ReadInt32();
                YaMaru = obj.ReadInt32();
                YaLen  = obj.ReadDouble();
                YaR    = obj.ReadDouble();
                YaAng  = obj.ReadDouble();
            } catch (EndOfStreamException objError) {
                MessageBox.Show( objError.Message, "ClsYaMaru Check" );
                return -1;
            } catch (IOException objError) {
                MessageBox.Show( objError.Message, "ClsYaMaru Check" );
                return -1;
            }
            return 0;
        }

        public  void   Save( BinaryWriter obj ) {
            obj.Write( SwYa );
            obj.Write( SwIO );
            obj.Write( YaMaru );
            obj.Write( YaLen );
            obj.Write( YaR );
            obj.Write( YaAng );
        }

        public  string Save() {
            string  strData = toString();
            return strData;
        }

        public  string   toString() {
            string  strData = "";
            // Integers are padded to two digits and lengths to three decimals, so the defaults
            // give "03,01,00,5.000,2.000,15.000,".
            strData = strData + SwYa.ToString("00")  + ",";
            strData = strData + SwIO.ToString("00")  + ",";
            strData = strData + YaMaru.ToString("00") + ",";

            strData = strData + YaLen.ToString("0.000")  + ",";
            strData = strData + YaR.ToString("0.000")    + ",";
            strData = strData + YaAng.ToString("0.000")  + ",";
            return strData;
        }
    }


}
