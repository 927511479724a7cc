/*
 * Describes the certificate layouts a user can pick from. Each ClsSyojyo pairs a layout name with
 * a Word template path and a background bitmap path, and ClsSyojyoList holds a fixed set of ten
 * layouts and looks paths up by name. The two-argument constructor derives the bitmap path from
 * the template path, which is why the entries in ClsSyojyoList.Set give only a name and a
 * template. Lookups compare the name exactly, return the first match, and return an empty string
 * when nothing matches.
 */
using System;
using System.Collections;
using System.Windows.Forms;


namespace RenvaRel.Word
{
    /// <summary>
    /// ﾘｽﾄに一つのｵﾌﾞｼﾞｪｸﾄとして登録される形式ｸﾗｽ
    /// ・１つの形式名
    /// ・Documentファイルのフルパス指定
    /// ・背景箇所のBmpファイルのフルパス指定
    /// </summary>
    public class ClsSyojyo
	{
        /// <summary>形式名</summary>
        public string strFrmt = "";
        /// <summary>Documentファイルのフルパス指定</summary>
        public string strFlnm = "";
        /// <summary>背景箇所のBmpファイルのフルパス指定</summary>
        public string strFbmp = "";

        public ClsSyojyo() { }
        /// <summary>
        /// カンマ付きの文字列ｺﾝｽﾄﾗｸﾀ
        /// </summary>
        /// <param name="str"></param>
        public ClsSyojyo( string str )
        {
            Set( str );
        }
        public ClsSyojyo( string strA , string strB )
        {
            // Docファイルのパスから背景Bmpファイルのパスを作成
            string wstrBmp = strB.Replace(".doc", ".bmp");
            // Example: \WordTmp\Doc\Gold-A4Tate.doc becomes \WordTmp\Waku\Gold-A4Tate.bmp. A path
            // without .doc or without the \Doc\ folder keeps that part unchanged.
            wstrBmp = wstrBmp.Replace("\\Doc\\", "\\Waku\\");
            Set( strA , strB , wstrBmp );
        }
        public ClsSyojyo( string strA , string strB , string strC )
        {
            Set( strA , strB , strC );
        }

        /// <summary>
        /// 文字列で受け取り３つの変数に格納します
        /// </summary>
        /// <param name="str"></param>
        public void Set( string str )
        {
            // The parts are stored as they stand, without trimming or quote removal. Fewer than
            // three comma-separated parts throw IndexOutOfRangeException, and a comma inside the
            // name shifts the later fields.
            string[] strList = str.Split(',');
            //0           1         2
            //"　　10パターン 証書", "\WordTmp\Doc\10pattan.doc",08pattan.bmp
            strFrmt = strList[0];
            strFlnm = strList[1];
            strFbmp = strList[2];
        }

        public void Set( string strA , string strB , string strC )
        {
            strFrmt = strA;
            //"　　10パターン 証書", "\WordTmp\Doc\10pattan.doc",08pattan.bmp
            strFlnm = strB;
            strFbmp = strC;
        }
    }

    public class ClsSyojyoList : ArrayList
    {
        public void Init()
        {
            Clear();
        }
        /// <summary>
        /// Entries are appended, so calling Set twice without Init lists each layout twice; GetFlnm
        /// and GetFbmp still return the first one.
        /// </summary>
        public void Set()
        {
			ClsSyojyo obj1 = new ClsSyojyo("金枠 A4縦"     , "\\WordTmp\\Doc\\Gold-A4Tate.doc");
			Add( obj1 );
			ClsSyojyo obj2 = new ClsSyojyo("金枠 A4横"     , "\\WordTmp\\Doc\\Gold-A4Yoko.doc");
			Add( obj2 );
			ClsSyojyo obj3 = new ClsSyojyo("銀枠 A4縦"     , "\\WordTmp\\Doc\\Silver-A4Tate.doc");
			Add( obj3 );
			ClsSyojyo obj4 = new ClsSyojyo("銀枠 A4横"     , "\\WordTmp\\Doc\\Silver-A4Yoko.doc");
			Add( obj4 );
			ClsSyojyo obj5 = new ClsSyojyo("黄色枠 A4縦"   , "\\WordTmp\\Doc\\Yellow-A4Tate.doc");
			Add( obj5 );
			ClsSyojyo obj6 = new ClsSyojyo("黄色枠 A4横"   , "\\WordTmp\\Doc\\Yellow-A4Yoko.doc");
			Add( obj6 );
			ClsSyojyo obj7 = new ClsSyojyo("ひまわり A4縦" , "\\WordTmp\\Doc\\Himawari-A4Tate.doc");
			Add( obj7 );
			ClsSyojyo obj8 = new ClsSyojyo("ひまわり A4横" , "\\WordTmp\\Doc\\Himawari-A4Yoko.doc");
			Add( obj8 );
			ClsSyojyo obj9 = new ClsSyojyo("星 A4縦"       , "\\WordTmp\\Doc\\Star-A4Tate.doc");
			Add( obj9 );
			ClsSyojyo wobja = new ClsSyojyo("星 A4横"       , "\\WordTmp\\Doc\\Star-A4Yoko.doc");
			Add( wobja );
        }
        /// <summary>
        /// 形式名を入れて、帳票ﾌｧｲﾙのﾌﾙﾊﾟｽ名を返す
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string GetFlnm(string str)
        {
            string fWStr = "";
            foreach( ClsSyojyo obj in this )
            {
                // Equals here is an ordinal, case-sensitive comparison. A null str never matches,
                // and the result then stays empty.
                if( obj.strFrmt.Equals( str ) )
                {
                    fWStr = obj.strFlnm;
                    break;
                }
            }
            return fWStr;
        }
        /// <summary>
        /// 指定した形式名に該当する添え文字背景画像のフルネームを返す
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string GetFbmp(string str)
        {
            string fWStr = "";
            foreach( ClsSyojyo obj in this )
            {
                if( obj.strFrmt.Equals( str ) )
                {
                    fWStr = obj.strFbmp;
                    break;
                }
            }
            return fWStr;
        }
    }
}
