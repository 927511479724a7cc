/*
 * Turns contour figures and marked points into comma-separated NC lines (ST10/ST11, G01/G02/G03,
 * NCP, ME/MS, ED10/ED11), saves them as temporary files, and later reads the files back to build
 * final NC text. MakeTmpFiles, NcOutCtRpt2nd and MakeCutFiles walk the figures through NcTmpRptOut
 * or NcFinalCutOut and strListNcOutTmp, then write files whose names go into the file-name lists.
 * MakeMainReverse and MakeMain2ndReverse add reversed copies. NcTmpOut and NcTmpOut2 replay those
 * lists through HfpConvert into a ClsNcList. MakeCutFiles reads strListMain, so MakeTmpFiles must
 * run first, and NcDat.NcDef.OffsetRvs is a shared switch that flips the offset NcTmpOutMes
 * writes.
 */
using System;
using System.Collections;


namespace TalvaTia.NC
{
	/// <summary>
	/// アプリケーションクラス
	/// </summary>
	public class ClsTmpFiles
	{
		public int NcCutType = 0;				// 順次切抜=0 逆=1
		private string  strTmp = "Tmp";			// テンプ書式
		/// <summary>
		/// Name prefix MakeFile uses for the second-cut file that NcOutCtRpt2nd writes, e.g.
		/// "Scn003_000.Tmp" for file number 3.
		/// </summary>
		private string	strScn = "Scn";			// テンプ2次切り書式
		/// <summary>
		/// Name prefix MakeFile uses for the final-cut file that MakeCutFiles writes and records in
		/// CutLFiles.
		/// </summary>
		private string  strCte = "Cte";			// テンプreturn書式
		/// <summary>
		/// Filled by MakeTmpFiles, which replaces the whole list with the output of DivideRptPoint.
		/// RvrtFiles is read at the same index in NcTmpOut2, so the two lists must stay parallel.
		/// </summary>
		public ArrayList	TmppFiles   = new ArrayList();		// 順次1次切り出しファイル名リスト
		/// <summary>
		/// Appended by MakeMainReverse with one ".Rvt" name per TmppFiles entry, in the same order.
		/// </summary>
		public ArrayList	RvrtFiles   = new ArrayList();		// 逆順次1次切り出しファイル名リスト
		public ArrayList	ScndFiles   = new ArrayList();		// 順次2次切り出しファイル名リスト
		/// <summary>
		/// Appended by MakeMain2ndReverse with one ".Rvt" name per ScndFiles entry.
		/// </summary>
		public ArrayList	ScnRFiles   = new ArrayList();		// 逆順次2次切り出しファイル名リスト
		public ArrayList	CutLFiles	= new ArrayList();		// 最終切り出しファイル名リスト
		/// <summary>
		/// Set by MakeTmpFiles and read later by MakeCutFiles, which cuts it into ME20..MS21
		/// blocks; Delete empties it.
		/// </summary>
		public ArrayList	strListMain = new ArrayList();			// NcTmp生成リスト(完全NC)１次切り出し用
		/// <summary>
		/// Set by NcOutCtRpt2nd; it is returned to the caller, and its file name goes into
		/// ScndFiles.
		/// </summary>
		public ArrayList	strListScnd = new ArrayList();			// NcTmp生成リスト(完全NC)2次切り出し用
		public ArrayList	strListLast = new ArrayList();			// NcTmp生成リスト(最終切抜き)

		/// <summary>
		/// Supplies the points Sp, Op and Dp and the NcDef settings (Offset, OffsetRvs, Nokosi,
		/// Modori) that almost every method here reads.
		/// </summary>
		public ClsNcData		NcDat  = new ClsNcData();		// NC加工データクラス
		/// <summary>
		/// Holds the start and end numbers set by SetHfpStEd; HfpConvert adds them to the ST/ED
		/// codes when looking up replacement text.
		/// </summary>
		public ClsNcHfp			NcHfp  = new ClsNcHfp();		// NC展開文字代入クラス
		/// <summary>
		/// Its switches (Sw1stCut, SwDirection, SwModoriLen, SwBackCut) pick the pass structure in
		/// NcTmpOut and NcTmpOut2.
		/// </summary>
		public ClsNcType		NcType = new ClsNcType();		// NC展開用クラス

		public ClsTmpFiles() {	}
		/// <summary>
		/// Empties the five file-name lists only. It neither deletes the files on disk nor clears
		/// strListMain, strListScnd or strListLast.
		/// </summary>
		public void	Init()
		{
			TmppFiles.Clear();
			RvrtFiles.Clear();
			ScndFiles.Clear();
			ScnRFiles.Clear();
			CutLFiles.Clear();
		}
		//========================================
		public void	AddTmpp(ArrayList strList) {
			// Each element is cast to string as it is read, so a non-string entry throws
			// InvalidCastException partway through, leaving the entries before it already added.
			foreach( string s in strList ) TmppFiles.Add( s );
		}
		public void	AddRvrt(ArrayList strList) {
			foreach( string s in strList ) RvrtFiles.Add( s );
		}
		public void	AddScnd(ArrayList strList) {
			foreach( string s in strList ) ScndFiles.Add( s );
		}
		public void	AddScnR(ArrayList strList) {
			foreach( string s in strList ) ScnRFiles.Add( s );
		}
		public void	AddCutL(ArrayList strList) {
			foreach( string s in strList ) CutLFiles.Add( s );
		}
		//========================================
		//========================================
		public ArrayList		MakeTmpFiles( int FileNo, string strDir, FigList.ClsFigList vNcFig, FigList.ClsFigList vNcPnt ) {

			// The figure nearest NcDat.Op is looked up here. NcTmpRptOut below does its own lookup
			// and removes figures from vNcFig, and it removes points it uses from vNcPnt, so the
			// caller's lists are consumed.
			int no		 = vNcFig.getNearFig( NcDat.Op );
			object Obj	 = new object();
			Obj	 		 = vNcFig[no];

			// sw1 = 0 and sw2 = 0 keep the leave-uncut and return lengths from NcDef and keep the
			// computed end point for ED10.
			strListMain	 = NcTmpRptOut( 0, 0, vNcFig, vNcPnt );
			//----------------------------------------
			string	nam		= "TmpMain.Tmp";
			// The full line list is also saved whole as TmpMain.Tmp in strDir. That name is not
			// added to any list, so Delete does not remove it.
			string	flnm	= SYS.ClsSystem.MakeDirFlnm( strDir, nam );
			SYS.ClsSystem.PutStringData( flnm, strListMain );

			// DivideRptPoint splits the lines at each MS20 and writes one numbered file per piece.
			// Assigning here discards any names TmppFiles held before.
			TmppFiles	 	 = DivideRptPoint( FileNo, strDir, strListMain );
			return	TmppFiles;
		}
		//========================================
		public ArrayList  		MakeCutFiles( int FileNo, string strDir, FigList.ClsFigList vNcFig, FigList.ClsFigList vNcPnt ) {

			int no		 = vNcFig.getNearFig( NcDat.Op );
			object Obj	 = new object();
			Obj	 		 = vNcFig[no];

			ArrayList	flistRZ	 = new ArrayList();
			// RptJoint writes each block from the line before an ME20 up to its MS21 into
			// TmpRpt<n>.Tmp files numbered from FileNo. It reads strListMain, so MakeTmpFiles must
			// have filled it first.
			ArrayList	rptRList = RptJoint( FileNo, strDir, strListMain );
			ArrayList rptCut = new ArrayList();
			ArrayList rptCutAll = new ArrayList();
			int ct = rptRList.Count;
			// Each block file becomes five lines (ST10, ST11, one move, ED10, ED11) from
			// GetRptCut, and all blocks are concatenated in file order.
			foreach( string s in rptRList ) {
				rptCut = GetRptCut( s );
				foreach( string c in rptCut )
					rptCutAll.Add( c );
			}
			// The closing cut around the start figure found above comes after all the block cuts.
			// NcFinalCutOut flips the offset on its own lines while it runs.
			rptCut = NcFinalCutOut( Obj, vNcPnt );
			foreach( string c in rptCut )
				rptCutAll.Add( c );

			// One file holds every line, named with prefix Cte and index 0, e.g. Cte003_000.Tmp
			// for FileNo 3. The name is stored in the strTmp field as well as returned.
			strTmp	= MakeFile( strCte, strDir, rptCutAll, FileNo, 0 );
			CutLFiles.Add( strTmp );
			flistRZ.Add( strTmp );

			return flistRZ;
		}
		//========================================
		public ArrayList  		NcOutCtRpt2nd( int FileNo, string strDir, FigList.ClsFigList vNcFig, FigList.ClsFigList vNcPnt ) {
			ArrayList	retList	 = new ArrayList();
			int no		 = vNcFig.getNearFig( NcDat.Op );
			object Obj	 = new object();
			Obj	 		 = vNcFig[no];
			
			// The points returned by RemoveRetPoint are used instead of vNcPnt, and
			// strListNcOutTmp removes from that list the points it places on the contour.
			FigList.ClsFigList vNcPnOut = vNcPnt.RemoveRetPoint();
			// sw1 = 1 zeroes Nokosi and Modori on a copy of NcDef, and sw2 = 1 forces the ED10
			// point to NcDat.Sp, so this pass leaves no uncut end.
			strListScnd	 = NcTmpRptOut( 1, 1, vNcFig, vNcPnOut );

			string scndFil= MakeFile( strScn, strDir, strListScnd, FileNo, 0 );
			ScndFiles.Add( scndFil );
			// Returns the generated lines, not the file name; the name goes only into ScndFiles.
			return		  strListScnd;
		}
		//========================================
		public void	MakeMainReverse()
		{
			ArrayList KkNam = new ArrayList();
		
			// Each template file is reversed into a sibling file. E.g. "Tmp003_001.Tmp" becomes
			// "Tmp003_001.Rvt"; the "Tmp" prefix has no dot, so Replace leaves it alone. Entries
			// are appended, so a second call adds duplicates.
			foreach( string fl in TmppFiles ) {
				string fr = fl.Replace( ".Tmp", ".Rvt" );
				NcTmpRptReturnOut( fl, fr );
				RvrtFiles.Add( fr );
			}
		}
		//========================================
		public void	MakeMain2ndReverse()
		{
			ArrayList KkNam = new ArrayList();
		
			// Same as MakeMainReverse, for the second-cut files; the ".Rvt" names go into
			// ScnRFiles in ScndFiles order.
			foreach( string fl in ScndFiles ) {
				string fr = fl.Replace( ".Tmp", ".Rvt" );
				NcTmpRptReturnOut( fl, fr );
				ScnRFiles.Add( fr );
			}
		}
		//========================================
		public ArrayList	NcTmp2DRpt1Main( int StNo, int ct, ArrayList strTmps ) {
			ArrayList	strListRpt	= new ArrayList();
			ArrayList	strListTmp	= new ArrayList();
			int 		stno		= 0;
			int 		edno		= 0;

			for( int ii=0; ii<ct; ii++ ) {
				// Even passes read strTmps[0] and odd ones strTmps[1], so strTmps needs two
				// entries once ct is 2 or more.
				int ss = (ii & 0x01);
				stno	= StNo;
				if( ii != 0 )	stno = 50;
				edno	= 30;
				if( ii == ct-1 )	edno = 10;

				// SetHfpStEd must run before NcTmpList, because HfpConvert reads the start and end
				// numbers from NcHfp at conversion time.
				NcHfp.SetHfpStEd( ss, stno, edno );
				strListTmp   = NcTmpList( (string)strTmps[ss], 0 );

				for( int j=0; j<strListTmp.Count; j++ )
					strListRpt.Add( strListTmp[j] );
			}
			return	strListRpt;
		}
		//========================================
		private ArrayList	NcTmpList( string strTmp, int StChk )
		{
			//-------------------------------------------------------------
			// strTmp		： テンプファイル名
			//-------------------------------------------------------------
			ArrayList	strDat		= new ArrayList();
			//-------------------------------------------------------------
			// ファイルから読み込む
			//-------------------------------------------------------------
			strDat	= SYS.ClsSystem.GetStringData( strTmp );
			//-------------------------------------------------------------
			// 文字列分離
			//-------------------------------------------------------------
			ArrayList	StrList	= new ArrayList();
			// Each line of the file is passed through HfpConvert with the current NcHfp numbers,
			// and the order is kept.
			for( int ii=0; ii<strDat.Count; ii++ ) {
				string	str		= (string)strDat[ii];
				string	strbf	= HfpConvert( NcHfp, str );
				StrList.Add( strbf );
			}
			return StrList;
		}
		//=============================================================
		//	文字列をNC用語に変換 
		//	考えたら、座標も変換したほうが良いとなると一回に処理変える。
		//=============================================================
		public string	HfpConvert( ClsNcHfp CNcHfp, string strData )
		{
			//-------------------------------------------------------------
			// strData		： 置換えられる文字列
			// strDat		： HFMでの文字列
			//-------------------------------------------------------------
			string str		= strData.ToUpper();

			// ChkNcHfpData returns a code for the line. Codes 10 and 11 add NcHfp.StNo to the
			// lookup index, and 110 and 111 add NcHfp.EdNo. E.g. StNo 50 on code 10 looks up
			// GetHfpData(60), and EdNo 30 on code 110 looks up 140. Any other code returns the
			// line only upper-cased.
			int i			= CNcHfp.ChkNcHfpData( 0, 0, str );
			if( i == 10 ) {
				// The index offset is read from this instance's NcHfp field, while the text is
				// fetched from the CNcHfp argument.
				string strDat	= CNcHfp.GetHfpData( 10+NcHfp.StNo );
				// Replace works on the upper-cased copy, so lower-case tags in the file still
				// match "ST10".
				str = str.Replace( "ST10", strDat );
			}
			if( i == 11 ) {
				string strDat	= CNcHfp.GetHfpData( 11+NcHfp.StNo );
				str = str.Replace( "ST11", strDat );
			}
			if( i == 110 ) {
				string strDat	= CNcHfp.GetHfpData( 110+NcHfp.EdNo );
				str = str.Replace( "ED10", strDat );
			}
			if( i == 111 ) {
				string strDat	= CNcHfp.GetHfpData( 111+NcHfp.EdNo );
				str = str.Replace( "ED11", strDat );
			}

			return	str;
		}
		//========================================
		//  戻りNC文字列を生成する
		//========================================
		private int	NcTmpRptReturnOut( string InFileName, string OutFileName)
		{
			// Rebuilds a template file in reverse travel order: lines are walked from last to
			// first, and each tag is swapped to its opposite by NcReturnConvert.
			ArrayList	StrDat = new ArrayList();
			StrDat = SYS.ClsSystem.GetStringData( InFileName );

			// While OffsetRvs is 1, NcTmpOutMes writes the other offset side (1 becomes 2, 2
			// becomes 1). The reversed path runs the other way round, so it needs the other side.
			// It is reset to 0 before writing.
			NcDat.NcDef.OffsetRvs = 1;
			//
			ArrayList	StrList = new ArrayList();
			// StrList refers to the same list that was read, not a copy.
			StrList = StrDat;

			ArrayList	StrRetun = new ArrayList();
			int max = StrList.Count;
			for( int ii=max-1; ii>=0; ii-- ) {
				// The point of the previous line (strK) becomes the end point of the reversed move
				// for strJ. At ii = 0 jj is held at 0, so the first line is converted against its
				// own point.
				int jj = ii-1;
				if( jj < 0 ) jj = 0;

				string	strJ	= (string)StrList[ii];
				string	strK	= (string)StrList[jj];
				string	strRet	= "";
				
				TalvaTia.Fig.ClsXYZ pn = new TalvaTia.Fig.ClsXYZ();
				// The point comes from strK's first coordinate field, parsed by ClsXYZ.Load with
				// mode 0.
				pn.Load( 0, strK );

				// E.g. for the order ST10, ST11, G01, ED10, ED11: ED11 becomes ST10, ED10 becomes
				// ST11, the G01 keeps its tag, ST11 becomes ED10 and ST10 becomes ED11. The
				// converted lines are added in that reversed order.
				strRet	= NcReturnConvert( strJ, pn );

				StrRetun.Add( strRet );

				// A marker line (NCP2, NCP or NCTP) just before strJ is copied unchanged after it,
				// and ii is stepped down one more so that marker is not converted again.
				if( strK.StartsWith("NCP2") ) {
					StrRetun.Add( strK );
					ii--;
				}
				else if( strK.StartsWith("NCP") ) {
					StrRetun.Add( strK );
					ii--;
				} else if( strK.StartsWith("NCTP") ) {
					StrRetun.Add( strK );
					ii--;
				}

                
			}
			NcDat.NcDef.OffsetRvs = 0;
			SYS.ClsSystem.PutStringData( OutFileName, StrRetun );
			return	0;
		}
		//=============================================================
		public string	NcReturnConvert( string str, TalvaTia.Fig.ClsXYZ pn )
		{
			// Maps one line to its reverse-direction form. ST/ED and ME/MS tags swap start and end
			// and the 0/1 suffix, and field 4 is kept as the message. G02 and G03 swap direction,
			// and G01 keeps its fields 4 and 5. A line whose tag matches none of these branches
			// returns an empty string.
			string	strWk	= "";
			string	strWR	= "";
			TalvaTia.Fig.ClsXYZ pa = new TalvaTia.Fig.ClsXYZ();
			TalvaTia.Fig.ClsXYZ pc = new TalvaTia.Fig.ClsXYZ();
			double	ch		= 0.0;
			double	ps, qs, qe;
			// pa is the line's own point. Only the MS10 and MS20 branches use it; all others use
			// pn from the preceding line.
			pa.Load( 0, str );

			// Each tag branch passes the new tag, field 4 and a point to NcTmpOutMes, which also
			// appends the offset, flipped while OffsetRvs is 1.
			if( str.StartsWith("ED11") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ST10", strWR, pn);
			}
			else if( str.StartsWith("ED10") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ST11", strWR, pn);
			}
			else if( str.StartsWith("ST11") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ED10", strWR, pn);
			}
			else if( str.StartsWith("ST10") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ED11", strWR, pn);
			}
			else if( str.StartsWith("ME10") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("MS11", strWR, pn);
			}
			else if( str.StartsWith("ME11") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("MS10", strWR, pn);
			}
			else if( str.StartsWith("MS10") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk	= NcTmpOutMes("ME11", strWR, pa );
			}
			else if( str.StartsWith("MS11") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ME10", strWR, pn);
			}
			else if( str.StartsWith("ME20") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("MS21", strWR, pn);
			}
			else if( str.StartsWith("ME21") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("MS20", strWR, pn);
			}
			else if( str.StartsWith("MS20") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk	= NcTmpOutMes("ME21", strWR, pa );
			}
			else if( str.StartsWith("MS21") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = NcTmpOutMes("ME20", strWR, pn);
			}
			else if( str.StartsWith("NCP2") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = str + "," + strWR;
			}
			else if( str.StartsWith("NCP") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = str + "," + strWR;
			}
			else if( str.StartsWith("NCTP") ) {
				strWR	= SYS.ClsValue.GetStrCommaPos( str, 4 );
				strWk   = str + "," + strWR;
			}
			else if( str.StartsWith("G01") ) {
				// Fields 4 and 5 of the G01 line are carried over, and the target becomes pn, the
				// point of the line that came before in forward order.
				ps		= SYS.ClsValue.GetDoubleCommaPos( str, 4 );
				qs		= SYS.ClsValue.GetDoubleCommaPos( str, 5 );
				strWR	= ps.ToString()+","+qs.ToString();
				strWk   = "G01, " + pn.toString() + "," + strWR;
			}
			else if( str.StartsWith("G02") ) {
				//	Ｇ０２はＧ０３扱いとする
				pc.Load( 1, str );
				string str1 = SYS.ClsValue.GetStrCommaPos( str, 7 );
				ch		= SYS.ClsValue.StrToDouble( str1 );
				strWk   = "G03, " + pn.toString() + "," + pc.toString() + "," + ch.ToString();
			}
			else if( str.StartsWith("G03") ) {
				//	Ｇ０３はＧ０２扱いとする
				pc.Load( 1, str );
				string str1 = SYS.ClsValue.GetStrCommaPos( str, 7 );
				ch		= SYS.ClsValue.StrToDouble( str1 );
				strWk   = "G02, " + pn.toString() + "," + pc.toString() + "," + ch.ToString();
			}


			return	strWk;
		}
		//=============================================================
		//	NCリンク後のデータから
		//	内、外形自動補正のランタッグ出力の為の輪郭形状を取り出す
		//	最初の輪郭を取り出し、それから行きと戻り線を作成する
		//=============================================================
		public ArrayList	GetRptCut( string flnm ) {
			// Builds a five-line cut for one TmpRpt block file written by RptJoint. It scans every
			// line and keeps the values from the last G01/G02/G03 and the last ME20, MS21 and MS20
			// lines seen. Points that no line sets keep the value from their constructor.
			ArrayList	rptdat	= SYS.ClsSystem.GetStringData( flnm );
			ArrayList	rptCut	= new ArrayList();
			TalvaTia.Fig.ClsXYZ spn	= new TalvaTia.Fig.ClsXYZ();	// 始点開始点
			TalvaTia.Fig.ClsXYZ stp	= new TalvaTia.Fig.ClsXYZ();	// 始点切削点
			TalvaTia.Fig.ClsXYZ epn	= new TalvaTia.Fig.ClsXYZ();	// 終点開始点
			TalvaTia.Fig.ClsXYZ etp	= new TalvaTia.Fig.ClsXYZ();	// 終点切削点
			TalvaTia.Fig.ClsXYZ cpn = new TalvaTia.Fig.ClsXYZ();
			int metb = 0;
			int Otp = 0;
			double ps = 0.0, qs = 0.0, rs = 0.0;

			int max		= rptdat.Count;
			for( int ii=0; ii<max; ii++ ) {
				string	str	= (string)rptdat[ii];
				// ランタッグ終了点位置取り出し
				if( str.StartsWith( "G01" ) ) {
					// Otp records the kind of the last move: 1 for G01, 2 for G02, 3 for G03. For
					// arcs, fields 7 to 9 give rs, ps and qs; for G01, fields 4 and 5 give ps and
					// qs.
					Otp = 1;
					stp.Load( 0, str );
					ps  = SYS.ClsValue.GetDoubleCommaPos( str, 4 );
					qs  = SYS.ClsValue.GetDoubleCommaPos( str, 5 );
				}
				if( str.StartsWith( "G02" ) ) {
					Otp = 2;
					stp.Load( 0, str );
					cpn.Load( 1, str );
					rs  = SYS.ClsValue.GetDoubleCommaPos( str, 7 );
					ps  = SYS.ClsValue.GetDoubleCommaPos( str, 8 );
					qs  = SYS.ClsValue.GetDoubleCommaPos( str, 9 );
				}
				if( str.StartsWith( "G03" ) ) {
					Otp = 3;
					stp.Load( 0, str );
					cpn.Load( 1, str );
					rs  = SYS.ClsValue.GetDoubleCommaPos( str, 7 );
					ps  = SYS.ClsValue.GetDoubleCommaPos( str, 8 );
					qs  = SYS.ClsValue.GetDoubleCommaPos( str, 9 );
				}

				// ランタッグ開口部位置取り出し
				if( str.StartsWith( "ME20" ) ) {
					// metb takes field 5 of whichever of ME20, MS21 or MS20 came last, and that
					// one value is written on all four ST/ED lines.
					metb = SYS.ClsValue.GetIntCommaPos( str, 5 );
					spn.Load( 0, str );
				}
				if( str.StartsWith( "MS21" ) ) {
					metb = SYS.ClsValue.GetIntCommaPos( str, 5 );
					etp.Load( 0, str );
				}
				if( str.StartsWith( "MS20" ) ) {
					metb = SYS.ClsValue.GetIntCommaPos( str, 5 );
					epn.Load( 0, str );
				}
			}

			// NC文字列を作成
			rptCut.Clear();
			// The output starts at the ME20 point (spn) and then the last move's start point
			// (stp), and it ends with ED10 and ED11 both at the MS20 point (epn).
			rptCut.Add( "ST10," + spn.toString() + ",,"  + metb.ToString() );
			rptCut.Add( "ST11," + stp.toString() + ",,"  + metb.ToString() );
			string str2 = "";
			// The move goes to the MS21 point (etp) with the kind and values of the last move. If
			// the block held no G line, Otp stays 0 and an empty string is added.
			if( Otp == 1 ) {
				// ＧＯＴＯ(G01)点の時
				str2 = "G01," + etp.toString() + "," + ps.ToString() + "," + qs.ToString();
			}
			if( Otp == 2 ) {
				// 中心点(cpn)ＣＷ点の時
				str2 = "G02," + etp.toString() + "," + cpn.toString() + "," + rs.ToString() + ",";
				str2 += ps.ToString() + "," + qs.ToString();
			}
			if( Otp == 3 ) {
				// 中心点(cpn)ＣＣＷ点の時
				str2 = "G03," + etp.toString() + "," + cpn.toString() + "," + rs.ToString() + ",";
				str2 += ps.ToString() + "," + qs.ToString();
			}
			rptCut.Add( str2 );
			rptCut.Add( "ED10," + epn.toString() + ",,"  + metb.ToString() );
			rptCut.Add( "ED11," + epn.toString() + ",,"  + metb.ToString() );
			return rptCut;
		}
		//========================================
		public ArrayList	NcTmpRptOut( int sw1, int sw2,
							FigList.ClsFigList VecTmp,
							FigList.ClsFigList VecNcp )
		{
			// Follows a chain of figures from the one nearest NcDat.Op and converts each figure
			// into NC lines. It removes each used figure from VecTmp and, through strListNcOutTmp,
			// each placed point from VecNcp. When the chain returns to the start figure, it closes
			// the cut there, short of Op, and ends with ED10/ED11.
			ArrayList		strList		= new ArrayList();			// NcTmp生成用ファイルリスト

			ArrayList		StrDat		= new ArrayList();			// NcTmp生成文字列
			TalvaTia.Fig.ClsFig		clsfig		= new TalvaTia.Fig.ClsFig();			// NC図形処理
			ClsNcDef	CNcDef		= new ClsNcDef();			// Nc定義データクラス

			// CNcDef is a copy, so zeroing Nokosi and Modori for sw1 = 1 changes only this call
			// and leaves NcDat.NcDef as it was.
			CNcDef.Set( NcDat.NcDef );
			if( sw1 == 1 ) {
				// NCのエンド残しを０にする為の対策
				CNcDef.Nokosi = 0.0;
				CNcDef.Modori = 0.0;
			}

			//---------------------------------------
			// 図形の始切削位置を探す
			//---------------------------------------
			int no		 = VecTmp.getNearFig( NcDat.Op );
			object Obj	 = new object();
			Obj			 = VecTmp[no];

			// Every output starts with ST10 at NcDat.Sp and ST11 at NcDat.Op, before any move.
			strList.Add( NcTmpOutMes("ST10", "", NcDat.Sp	) );
			strList.Add( NcTmpOutMes("ST11", "", NcDat.Op	) );
			//---------------------------------------

			//---------------------------------------
			// 切削始め
			//---------------------------------------
			object strobj = TalvaTia.SET.ClsFigA.GetStartObj( Obj, NcDat.Op, NcDat.Dp, NcDat.NcDef.Offset );//
			//---------------------------------------
			// 図形をＮＣ展開する
			//---------------------------------------
			StrDat	= strListNcOutTmp( strobj, NcDat.Op, VecNcp );
			TalvaTia.SET.ClsFigA.ListAdd( strList, StrDat );
			//---------------------------------------
			// 前部分の削除
			//---------------------------------------
			VecTmp.RemoveAt(no);
			//________________________________________
			// 始点に終点が一致する図形を探しながら変換し続ける
			//
			TalvaTia.Fig.ClsXYZ p_p = new TalvaTia.Fig.ClsXYZ();
			p_p.Set( NcDat.Dp );
			object  obj = new object();
			no = 0;
			while( no != -1 ) {
				//---------------------------------------
				// 近いエッジ図形を探す
				//---------------------------------------
				no	= VecTmp.getSearchEdgeFig(p_p);
				if( no != -1) {
					//---------------------------------------
					// 図形取り出し
					//---------------------------------------
					obj		= VecTmp[no];
					//---------------------------------------
					// 取り出した図形プログラム制御データ
					// 元のエッジ図形は削除
					//---------------------------------------

					VecTmp.RemoveAt(no);


					StrDat	= strListNcOutTmp( obj, p_p, VecNcp );
					TalvaTia.SET.ClsFigA.ListAdd(strList, StrDat );

					// 図形を命令語配列から格納
					string str	= (string)StrDat[StrDat.Count-1];
					// The next search point is taken from the last generated line, whose first
					// coordinates are the target of the last move. An empty StrDat would make this
					// index -1.
					p_p.Load( 0, str );
				}
			}

			//---------------------------------------
			// 切削終わり
			//---------------------------------------
			TalvaTia.Fig.ClsFig clsFg = new TalvaTia.Fig.ClsFig();
			// chkEdge tells whether the chain ended on an end of the start figure (1 or 2) or on
			// neither (0). With 0 no closing move is added, and ED10 uses Op.
			int edge		= TalvaTia.SET.ClsFigA.chkEdge( Obj, p_p );
			TalvaTia.Fig.ClsXYZ pt2 = new TalvaTia.Fig.ClsXYZ();
			pt2 = new TalvaTia.Fig.ClsXYZ( NcDat.Op );

			if( edge > 0 ) {
				//________________________________________
				// オブジェクトを切抜き先端分切る
				object NCobj = new object();
				if( Obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine ) {
					TalvaTia.Fig.ClsLine l = new TalvaTia.Fig.ClsLine();
					// A copy is trimmed, so the figure object held in Obj keeps its own end
					// points.
					l.Set( (TalvaTia.Fig.ClsLine)Obj );		// 図形ラインのコピー

                    // The end touching the chain end stays, and the other end is moved to Op, so
                    // the copy spans from the last point reached back to the cut start.
                    if( edge == 1 ) l.Ep = NcDat.Op;
                    if( edge == 2 ) l.Sp = NcDat.Op;

                    // GetCrsOnLine looks for the point at distance Nokosi from Op on the copy.
                    // When one is found (cf = 1), the copy is shortened to it, and that point
                    // becomes the ED10 point, leaving Nokosi of material uncut.
                    TalvaTia.Fig.ClsCrossPoints cp = l.GetCrsOnLine( NcDat.Op, CNcDef.Nokosi );
                    if( cp.cf == 1 ) {
                        pt2 = cp.pa;
                        if( edge == 1 ) l.Ep = cp.pa;
                        if( edge == 2 ) l.Sp = cp.pa;
                    }
					// 図形がライン
					NCobj = l;				// 後で処理

				} else if( Obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc ) {
					TalvaTia.Fig.ClsArc a = new TalvaTia.Fig.ClsArc();
					a.Set( (TalvaTia.Fig.ClsArc)Obj );
                    if( edge == 1 ) a.Ep = NcDat.Op;
                    if( edge == 2 ) a.Sp = NcDat.Op;
					// 図形が円弧
                    TalvaTia.Fig.ClsCrossPoints cp = a.GetCrsOnLine( NcDat.Op, CNcDef.Nokosi );
                    if( cp.cf == 1 ) {
                        pt2 = cp.pa;
                        if( edge == 1 ) a.Ep = cp.pa;
                        if( edge == 2 ) a.Sp = cp.pa;
                    }
					NCobj = a;
				}
				//------------------------------------------
				// もどり分加算
				//------------------------------------------
				object strnam = new object();
				// GetEndObj shapes the final piece from p_p to pt2 on the offset side, and
				// strListNcOutTmp converts it from p_p.
				strnam = TalvaTia.SET.ClsFigA.GetEndObj( NCobj, p_p, pt2, CNcDef.Offset );


				StrDat = strListNcOutTmp( strnam, p_p, VecNcp );
				TalvaTia.SET.ClsFigA.ListAdd( strList, StrDat );
				//------------------------------------------
				// 終点を修正する
				//------------------------------------------
				TalvaTia.Fig.ClsXYZ pns = new TalvaTia.Fig.ClsXYZ();
				// The ED10 point is moved by Modori along Sp minus Op, passed through normal() and
				// Multiple(); with Modori 0 it stays where it was.
				pns.Set( NcDat.Sp );
				pns.minus( NcDat.Op );
				pns.normal();
				pns.Multiple( CNcDef.Modori );
				pt2.plus( pns );
			}
			//------------------------------------------
			if( sw2 == 1 ) {
				// NCのエンド残しを０にする為の対策
				pt2.Set( NcDat.Sp );
			}
			// The tag keeps its trailing space in the output; StartsWith("ED10") and
			// Replace("ED10") elsewhere still match it.
			strList.Add( NcTmpOutMes("ED10 ", "", pt2		) );
			strList.Add( NcTmpOutMes("ED11 ", "", NcDat.Sp	) );
			return strList;
		}
		//==============================================
		public ArrayList		RptJoint( int no, string strDir,
						   ArrayList strList ) {
               // Copies each run from the line just before an ME20 through the next MS21 into its
               // own file, TmpRpt<no>.Tmp, with no incremented per file. E.g. no = 3 and two runs
               // give TmpRpt3.Tmp and TmpRpt4.Tmp. A run with no MS21 after it is never written.
               ArrayList	retFlist	= new ArrayList();
                int		max = strList.Count;
                ArrayList	RptList		= new ArrayList();
                int fg		= 0;
                for( int ii=0; ii<max; ii++ ) {
                    string	str		= (string)strList[ii];
                    if( str.StartsWith("ME20") ) {
                        fg = 1;
                        // The line before ME20 (the approach move) is taken, so ME20 must not be
                        // the first line, or index -1 throws.
                        int ss		= ii - 1;
                        string str1	= (string)strList[ss];
                        RptList.Add( str1 );
                    }
                    // fg is set before this check, so the ME20 line itself is included, and the
                    // MS21 line too because fg is cleared only afterwards.
                    if( fg == 1 ) {
                        RptList.Add(str);
                    }
                    if( str.StartsWith("MS21") ) {
                        fg = 0;
                        if( RptList.Count > 0 ) {
                            string nam2		= "TmpRpt" + no.ToString() + ".Tmp";
                            string flnm2	= SYS.ClsSystem.MakeDirFlnm( strDir, nam2 );
                            retFlist.Add( flnm2 );
                            SYS.ClsSystem.PutStringData( flnm2, RptList );
                            RptList.Clear();
                            no++;
                        }
                    }
                }
            return retFlist;
		}
		//==============================================
		public ArrayList		DivideRptPoint( int no, string strDir,
						   ArrayList strList ) {
            // Cuts the lines into pieces, each new piece starting at an MS20 line, and writes each
            // piece with MakeFile. E.g. [ST10, ST11, G01, ME20, ME21, MS20, MS21, G01, ED10, ED11]
            // with no = 3 gives Tmp003_000.Tmp (the first five lines) and Tmp003_001.Tmp (the
            // rest). An empty list gives no files.
            ArrayList	retFlist	= new ArrayList();
            int		max = strList.Count;
            ArrayList	RptList		= new ArrayList();
            int j = 0;
			foreach( string str in strList ) {
                if( str.StartsWith( "MS20" ) ) {
                    // An MS20 as the very first line does not split, because no piece has started
                    // yet.
                    if( RptList.Count > 0 ) {
                        string flnm = MakeFile( "Tmp", strDir, RptList, no, j );
                        RptList.Clear();
                        retFlist.Add( flnm );
                        j++;
                    }
                }
                string	str1		= str;
                RptList.Add(str1);
            }
            // Whatever follows the last MS20 is written as the final piece.
            if( RptList.Count > 0 ) {
                string flnm = MakeFile( "Tmp", strDir, RptList, no, j );
                retFlist.Add( flnm );
                RptList.Clear();
            }
            return retFlist;
		}
		//==============================================
		// 輪郭を進行方向に対して基準点はシフトしないで終わり
		// 方向だけ変化する
		public ArrayList	NcFinalCutOut( object StartObj,
							FigList.ClsFigList VecNcp) {
			// Writes the closing cut from Op around StartObj with the offset side flipped:
			// OffsetRvs is 1 for every NcTmpOutMes call in here and is set back to 0 before
			// returning.
			ArrayList		strList		= new ArrayList();			// NcTmp生成用ファイルリスト
			//----------------------------
			NcDat.NcDef.OffsetRvs = 1;

			string strnam	= "ST10," + NcDat.Sp.toString();
			strList.Add( NcTmpOutMes("ST10", "", NcDat.Sp	) );
			strList.Add( NcTmpOutMes("ST11", "", NcDat.Op	) );

			//------------------------------------------
			TalvaTia.Fig.ClsFig clsFg = new TalvaTia.Fig.ClsFig();
			// chkEdge is measured against NcDat.Dp, the direction point of the start, not against
			// the end of a chain as in NcTmpRptOut.
			int edge		= TalvaTia.SET.ClsFigA.chkEdge( StartObj, NcDat.Dp );
			TalvaTia.Fig.ClsXYZ pt2 = new TalvaTia.Fig.ClsXYZ( NcDat.Op );
			object NCobj = new object();

			if( StartObj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine ) {
				TalvaTia.Fig.ClsLine l = new TalvaTia.Fig.ClsLine();
				l.Set( (TalvaTia.Fig.ClsLine)StartObj );		// 図形ラインのコピー
	
                // The end found by chkEdge is replaced by Op here, which is the opposite end to
                // the one NcTmpRptOut replaces. GetCrsOnLine then trims the copy to the point
                // Nokosi from Op when one exists.
                if( edge == 1 ) l.Sp = NcDat.Op;
                if( edge == 2 ) l.Ep = NcDat.Op;
                TalvaTia.Fig.ClsCrossPoints cp = l.GetCrsOnLine( NcDat.Op, NcDat.NcDef.Nokosi );
                if( cp.cf == 1 ) {
                    pt2 = cp.pa;
                    if( edge == 1 ) l.Ep = cp.pa;
                    if( edge == 2 ) l.Sp = cp.pa;
                }
				// 図形がライン
				NCobj = l;				// 後で処理
		
			}
			// When StartObj is neither line nor arc, NCobj stays a plain object, which GetEndObj
			// then receives.
			if( StartObj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc ) {
				TalvaTia.Fig.ClsArc a = new TalvaTia.Fig.ClsArc();
				a.Set( (TalvaTia.Fig.ClsArc)StartObj );
				if( edge == 1 ) a.Sp = NcDat.Op;
				if( edge == 2 ) a.Ep = NcDat.Op;
				// 図形が円弧
                TalvaTia.Fig.ClsCrossPoints cp = a.GetCrsOnLine( NcDat.Op, NcDat.NcDef.Nokosi );
                if( cp.cf == 1 ) {
                    pt2 = cp.pa;
                    if( edge == 1 ) a.Ep = cp.pa;
                    if( edge == 2 ) a.Sp = cp.pa;
                }
				NCobj = a;
		
			}

			//------------------------------------------
			// もどり分加算
			//------------------------------------------
			object objx = new object();
			objx	= TalvaTia.SET.ClsFigA.GetEndObj( NCobj, NcDat.Op, pt2, NcDat.NcDef.Offset );
			// Only one line is produced for the piece (via NcTmpOutSub), so points lying on it are
			// not split out here.
			strList.Add( NcTmpOutSub( objx, NcDat.Op ) );

			//------------------------------------------
			// 終点を修正する
			//------------------------------------------
			TalvaTia.Fig.ClsXYZ p_p2 = new TalvaTia.Fig.ClsXYZ( NcDat.Op );
			// As in NcTmpRptOut, the ED10 point is moved by Modori along Sp minus Op after
			// normal() and Multiple().
			TalvaTia.Fig.ClsXYZ pns = new TalvaTia.Fig.ClsXYZ();
			pns.Set( NcDat.Sp );
			pns.minus( p_p2 );
			pns.normal();
			pns.Multiple( NcDat.NcDef.Modori );
			pt2.plus( pns );

			strList.Add( NcTmpOutMes("ED10 ", "", pt2		) );
			strList.Add( NcTmpOutMes("ED11 ", "", NcDat.Sp	) );
			NcDat.NcDef.OffsetRvs = 0;

			return strList;
		}
		//==============================================
		// NC用文字列を作成
		 
		//==============================================
		public ArrayList	strListNcOutTmp( object obj,
						TalvaTia.Fig.ClsXYZ pp,
						FigList.ClsFigList vecNcp ) {
			//---------------------------------------
			// strList		: 文字列の配列
			// obj			: 対象とする図形
			// pp			: 基準点
			// vecNcp		: 図形のデータ
			//---------------------------------------
			FigList.ClsFigList	vecNp  	= GetNcPointOnLineList( obj, vecNcp );	// オブジェクト線上ＮＣ点を取り出す
			// Converts one line or arc, traversed from pp, into moves broken at each NC point on
			// it. Types 1, 5 and 6 add a marker (NCP, NCP2, NCTP), while types 2 and 3 add a gap
			// with a step off the contour (ME/MS lines). The points come out of vecNcp as they are
			// used.
			ArrayList	strLs		= new ArrayList();						// 文字列の配列を作る
			string		str1		= "";									// 文字列
			int			edge		= TalvaTia.SET.ClsFigA.chkEdge( obj, pp );			// 図形のエッジナンバー
			int			max;					//
			int			ii;		//
			//--------------------------------
			if( obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine )
			 {	//図形がライン
				TalvaTia.Fig.ClsLine lin = (TalvaTia.Fig.ClsLine)obj;
				// SortPoint puts the points in order from pp, so the moves below run from the pp
				// end to the far end.
				vecNp = lin.SortPoint( pp, vecNp );
				//---------------------------------------
				// 始点取り出し
				//---------------------------------------
				int ss=0;
				// searchEdge returns 1 when pp is at Sp and 2 when it is at Ep, so sp1/ep1 give
				// the travel direction. Any other result leaves both as new points.
				ss	 = lin.searchEdge( pp, TalvaTia.Fig.ClsCrossPoints.EPSS );
				TalvaTia.Fig.ClsXYZ sp1 = new TalvaTia.Fig.ClsXYZ();
				TalvaTia.Fig.ClsXYZ ep1 = new TalvaTia.Fig.ClsXYZ();
				if( ss == 1 ) {
					sp1	= lin.Sp;
					ep1	= lin.Ep;
				} else if( ss == 2 ) {
					sp1	= lin.Ep;
					ep1	= lin.Sp;
				}
				//---------------------------------------
				// 図形分離オブジェクトを生成する
				//---------------------------------------
				TalvaTia.Fig.ClsLine	linbf 	= new TalvaTia.Fig.ClsLine();
				linbf.Set( lin );
				//---------------------------------------
				// 命令文字列を生成し、リストに加える
				//---------------------------------------
				max	= vecNp.Count;
				for( ii=0; ii<max; ii++ ) {
					TalvaTia.Fig.ClsPoint point	= (TalvaTia.Fig.ClsPoint)vecNp[ii];
					switch( point.tp ) {
						case 1:
							linbf.Set( sp1, point.Sp );
							// A point at zero distance from the current position writes neither a
							// move nor a marker, so two points at the same spot give one marker.
							if( sp1.Distance2D( point.Sp ) > 0 ) {
								str1 = NcTmpOutSub( linbf, sp1 );
								strLs.Add( str1 );
								str1 = NcTmpOutMes( "NCP"	, point.NcStr, point.Sp );
								strLs.Add( str1 );
								sp1 = point.Sp;
							}
							break;
						case 5:
							linbf.Set( sp1, point.Sp );
							if( sp1.Distance2D( point.Sp ) > 0 ) {
								str1 = NcTmpOutSub( linbf, sp1 );
								strLs.Add( str1 );
								str1 = NcTmpOutMes( "NCP2"	, point.NcStr, point.Sp );
								strLs.Add( str1 );
								sp1 = point.Sp;
							}
							break;
						case 6:
							linbf.Set( sp1, point.Sp );
							if( sp1.Distance2D( point.Sp ) > 0 ) {
								str1 = NcTmpOutSub( linbf, sp1 );
								strLs.Add( str1 );
								str1 = NcTmpOutMes( "NCTP"	, point.NcStr, point.Sp );
								strLs.Add( str1 );
								sp1 = point.Sp;
							}
							break;
						case 2:
							linbf.Set( sp1, point.Sp );
                            // GetMicroJointPoint returns pa and pb around the point, at Nokosi *
                            // 0.5 each side, which leaves a gap of Nokosi between the move that
                            // stops at pa and the one that resumes at pb.
                            TalvaTia.Fig.ClsCrossPoints ptso = linbf.GetMicroJointPoint( point.Sp, point.Nokosi * 0.5 );
                            TalvaTia.Fig.ClsLine bfl = new TalvaTia.Fig.ClsLine(sp1, ptso.pa);
                            // The gap is stepped off perpendicular to the travel direction: +90
                            // degrees for Offset 1, otherwise -90 degrees. Both gap ends are moved
                            // Modori along that angle.
                            double ang = sp1.aTan3( ptso.pa );
                            if( NcDat.NcDef.Offset == 1 )
                                ang			+= Math.PI/2.0;
                            else
                                ang			-= Math.PI/2.0;

                            TalvaTia.Fig.ClsCrossPoints retpt = new TalvaTia.Fig.ClsCrossPoints();
                            retpt.pa	= ptso.pa.polarToRect( point.Modori , ang );
                            retpt.pb	= ptso.pb.polarToRect( point.Modori , ang );
                            str1 = NcTmpOutSub( bfl, sp1 );
                            strLs.Add( str1 );
                            // The sequence is a move to pa, ME10 at the moved pa, ME11/MS10 only
                            // when Nokosi is above 0, then MS11 at pb, from which the next move
                            // starts.
                            str1 = NcTmpOutMes( "ME10" , "", retpt.pa );
                            strLs.Add( str1 );
                            if( point.Nokosi > 0.0 ) {
                                str1 = NcTmpOutMes( "ME11" , "", retpt.pa );
                                strLs.Add( str1 );
                                str1 = NcTmpOutMes( "MS10", "", retpt.pb );
                                strLs.Add( str1 );
                            }
                            str1 = NcTmpOutMes( "MS11", "", ptso.pb );
                            strLs.Add( str1 );
                            sp1 = ptso.pb;
							break;
						case 3:
							linbf.Set( sp1, point.Sp );
                            TalvaTia.Fig.ClsCrossPoints ptso2	= linbf.GetMicroJointPoint( point.Sp, point.Nokosi * 0.5 );
                            TalvaTia.Fig.ClsLine bfl1 	= new TalvaTia.Fig.ClsLine(sp1, ptso2.pa);
                            double ang1		= sp1.aTan3( ptso2.pa );
                            if( NcDat.NcDef.Offset == 1 )
                                ang1		+= Math.PI/2.0;
                            else
                                ang1		-= Math.PI/2.0;

                            TalvaTia.Fig.ClsCrossPoints retpt1	= new TalvaTia.Fig.ClsCrossPoints();
                            retpt1.pa		= ptso2.pa.polarToRect( point.Modori , ang1 );
                            retpt1.pb		= ptso2.pb.polarToRect( point.Modori , ang1 );
                            str1 = NcTmpOutSub( bfl1, sp1 );
                            strLs.Add( str1 );
                            // Type 3 writes the same sequence with the 2x tags (ME20, ME21, MS20,
                            // MS21). RptJoint and DivideRptPoint split on these.
                            str1 = NcTmpOutMes( "ME20" , "", retpt1.pa );
                            strLs.Add( str1 );
                            if( point.Nokosi > 0.0 ) {
                                str1 = NcTmpOutMes( "ME21" , "", retpt1.pa );
                                strLs.Add( str1 );
                                str1 = NcTmpOutMes( "MS20", "", retpt1.pb );
                                strLs.Add( str1 );
                            }
                            str1 = NcTmpOutMes( "MS21", "", ptso2.pb );
                            strLs.Add( str1 );
                            sp1 = ptso2.pb;
							break;
					}
				}
				// The last move always runs from the last position to the far end, even when no
				// points lie on the line.
				linbf.Set( sp1, ep1 );
				str1 = NcTmpOutSub( linbf, sp1 );
				strLs.Add( str1 );
			} else if( obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc ) {
				//図形が円弧
				TalvaTia.Fig.ClsPoint point		= new TalvaTia.Fig.ClsPoint();
				TalvaTia.Fig.ClsArc				arc		= (TalvaTia.Fig.ClsArc)obj;
				// SortPoint orders the arc's points from pp; the branch on ss below picks whether
				// to use them front to back or back to front.
				vecNp = arc.SortPoint( pp, vecNp );
				max	= vecNp.Count;

				//---------------------------------------
				// 始点取り出し
				//---------------------------------------
				int ss=0;
				ss	 = arc.searchEdge( pp, TalvaTia.Fig.ClsCrossPoints.EPSS );
				TalvaTia.Fig.ClsArc				arcbf	= new TalvaTia.Fig.ClsArc( arc );
				//---------------------------------------
				// 命令文字列を生成し、リストに加える
				//---------------------------------------
				if( ss == 1 ) {
					for( ii=0; ii<max; ii++ ) {
						point = (TalvaTia.Fig.ClsPoint)vecNp[ii];
						// ポイント取り出し
						switch( point.tp ) {
							case 1:
								if( arcbf.Sp.Distance2D( point.Sp ) > 0 ) {
									arcbf.Ep = point.Sp;
									str1 = NcTmpOutSub( arcbf, arcbf.Sp );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCP"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Sp = point.Sp;
								}
								break;
							case 5:
								if( arcbf.Sp.Distance2D( point.Sp ) > 0 ) {
									arcbf.Ep = point.Sp;
									str1 = NcTmpOutSub( arcbf, arcbf.Sp );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCP2"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Sp = point.Sp;
								}
								break;
							case 6:
								if( arcbf.Sp.Distance2D( point.Sp ) > 0 ) {
									arcbf.Ep = point.Sp;
									str1 = NcTmpOutSub( arcbf, arcbf.Sp );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCTP"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Sp = point.Sp;
								}
								break;
							case 2:
								if( arcbf.Sp.Distance2D( point.Sp ) > 0 ) {
                                    arcbf.Ep = point.Sp;
                                    TalvaTia.Fig.ClsCrossPoints ptso = arcbf.GetMicroJointPoint( point.Sp, point.Nokosi * 0.5 );
                                    // For an arc the gap is stepped off radially, along the angle
                                    // from the centre to the point, turned by 180 degrees when
                                    // Offset is 1.
                                    double ang5 = arcbf.Cp.aTan3( point.Sp );
                                    if( NcDat.NcDef.Offset == 1 ) {
                                        ang5 += Math.PI;
                                    }
                                    TalvaTia.Fig.ClsCrossPoints retpt = new TalvaTia.Fig.ClsCrossPoints();
                                    retpt.pa = ptso.pa.polarToRect( point.Modori , ang5 );
                                    retpt.pb = ptso.pb.polarToRect( point.Modori , ang5 );
                                    arcbf.Ep = ptso.pa;
                                    str1 = NcTmpOutSub( arcbf, arcbf.Sp );
                                    strLs.Add( str1 );
                                    str1 = NcTmpOutMes( "ME10", "", retpt.pa );
                                    strLs.Add( str1 );

                                    if( point.Nokosi > 0.0 ) {
                                        str1 = NcTmpOutMes( "ME11" , "", retpt.pa );
                                        strLs.Add( str1 );
                                        str1 = NcTmpOutMes( "MS10", "", retpt.pb	);
                                        strLs.Add( str1 );
                                    }
                                    str1 = NcTmpOutMes( "MS11", "",	ptso.pb );
                                    strLs.Add( str1 );
                                    arcbf.Sp = ptso.pb;
								}
								break;
						}
					}
					// The last partial arc ends at the original arc's Ep.
					arcbf.Ep = arc.Ep;
					str1 = NcTmpOutSub( arcbf, arcbf.Sp );
					strLs.Add( str1 );

				} else if( ss == 2 ) {

					// Reverse traversal: points are taken from the end of the sorted list, and
					// arcbf.Ep moves back toward Sp, with each partial arc written from its Ep.
					for( ii=max-1; ii>=0; ii-- ) {
						point = (TalvaTia.Fig.ClsPoint)vecNp[ii];
						// ポイント取り出し
						switch( point.tp ) {
							case 1:
								arcbf.Sp = point.Sp;
								if( arcbf.Ep.Distance2D( point.Sp ) > 0 ) {
									str1 = NcTmpOutSub( arcbf, arcbf.Ep );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCP"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Ep = point.Sp;
								}
								break;
							case 5:
								arcbf.Sp = point.Sp;
								if( arcbf.Ep.Distance2D( point.Sp ) > 0 ) {
									str1 = NcTmpOutSub( arcbf, arcbf.Ep );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCP2"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Ep = point.Sp;
								}
								break;
							case 6:
								arcbf.Sp = point.Sp;
								if( arcbf.Ep.Distance2D( point.Sp ) > 0 ) {
									str1 = NcTmpOutSub( arcbf, arcbf.Ep );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "NCTP"	, point.NcStr, point.Sp );
									strLs.Add( str1 );
									arcbf.Ep = point.Sp;
								}
								break;
							case 2:
								if( arcbf.Ep.Distance2D( point.Sp ) > 0 ) {
									arcbf.Sp = point.Sp;
									TalvaTia.Fig.ClsCrossPoints ptso	= arcbf.GetMicroJointPoint( point.Sp, point.Nokosi * 0.5 );
									double ang5		= arcbf.Cp.aTan3( point.Sp );
									// In this direction the radial angle is turned for Offset 2
									// instead of 1, keeping the step off on the same physical
									// side.
									if( NcDat.NcDef.Offset == 2 ) {
										ang5 += Math.PI;
									}
									TalvaTia.Fig.ClsCrossPoints retpt	= new TalvaTia.Fig.ClsCrossPoints();
									retpt.pa		= ptso.pa.polarToRect( point.Modori , ang5 );//
									retpt.pb		= ptso.pb.polarToRect( point.Modori , ang5 );//
									arcbf.Sp	= ptso.pa;
									str1 = NcTmpOutSub( arcbf, arcbf.Ep );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "ME10", "", retpt.pa );
									strLs.Add( str1 );
									if( point.Nokosi > 0.0 ) {
										str1 = NcTmpOutMes( "ME11" , "", retpt.pa );
										strLs.Add( str1 );
										str1 = NcTmpOutMes( "MS10", "", retpt.pb	);
										strLs.Add( str1 );
									}
									str1 = NcTmpOutMes( "MS11", "",	ptso.pb );
									strLs.Add( str1 );
									arcbf.Sp	= ptso.pb;
								}
								break;
							case 3:
								if( arcbf.Ep.Distance2D( point.Sp ) > 0 ) {
									arcbf.Sp = point.Sp;
									TalvaTia.Fig.ClsCrossPoints ptso3	= arcbf.GetMicroJointPoint( point.Sp, point.Nokosi * 0.5 );
									double ang6		= arcbf.Cp.aTan3( point.Sp );
									if( NcDat.NcDef.Offset == 2 ) {
										ang6 += Math.PI;
									}
									TalvaTia.Fig.ClsCrossPoints retpt3	= new TalvaTia.Fig.ClsCrossPoints();
									retpt3.pa		= ptso3.pa.polarToRect( point.Modori , ang6 );
									retpt3.pb		= ptso3.pb.polarToRect( point.Modori , ang6 );
									arcbf.Sp	= ptso3.pa;
									str1 = NcTmpOutSub( arcbf, arcbf.Ep );
									strLs.Add( str1 );
									str1 = NcTmpOutMes( "ME20", "", retpt3.pa );
									strLs.Add( str1 );
									if( point.Nokosi > 0.0 ) {
										str1 = NcTmpOutMes( "ME21" , "", retpt3.pa );
										strLs.Add( str1 );
										str1 = NcTmpOutMes( "MS20", "", retpt3.pb	);
										strLs.Add( str1 );
									}
									str1 = NcTmpOutMes( "MS21", "",	ptso3.pb );
									strLs.Add( str1 );
									arcbf.Sp	= ptso3.pb;
								}
								break;
						}
					}
					// The last partial arc starts at the original arc's Sp and is written from its
					// Ep.
					arcbf.Sp = arc.Sp;
					str1 = NcTmpOutSub( arcbf, arcbf.Ep );
					strLs.Add( str1 );
				}
			}
			return strLs;
		}

		
	//==================================================================
		private	FigList.ClsFigList		GetNcPointOnLineList( object obj, FigList.ClsFigList VecNcp ) {

			// Moves every point lying on the figure out of VecNcp into a new list, so a point can
			// only be placed on one figure.
			FigList.ClsFigList	vectMp	= new FigList.ClsFigList();

			int max		= VecNcp.Count;
			int ii;
			if( obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine )
			 {
				TalvaTia.Fig.ClsLine lin = (TalvaTia.Fig.ClsLine)obj;
				// The loop runs from the last index down, so RemoveAt never shifts an element that
				// is still to be visited. The result is in reverse of VecNcp order, which
				// SortPoint fixes later.
				ii = max-1;
				while( ii >= 0 ) {
					TalvaTia.Fig.ClsPoint p = (TalvaTia.Fig.ClsPoint)VecNcp[ii];

					if( lin.chkOnline( p.Sp ) > 0 ) {
						vectMp.Add( p );
						VecNcp.RemoveAt( ii );
					}
					ii--;
				}
			} else if( obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc ) {
				TalvaTia.Fig.ClsPoint point		= new TalvaTia.Fig.ClsPoint();
				TalvaTia.Fig.ClsArc	arc		= (TalvaTia.Fig.ClsArc)obj;
				ii = max-1;
				while( ii >= 0 ) {
					point = (TalvaTia.Fig.ClsPoint)VecNcp[ii];

					if( arc.chkOnline( point.Sp ) > 0 ) {
						vectMp.Add( point );
						VecNcp.RemoveAt( ii );
					}
					ii--;
				}
			}
			return vectMp;
		}

		//========================================
		// NCFigDataを変換して、NCを作る
		// OFFSET込み   NC+GEO+G-FIG+CAN
		//========================================
		private	string MakeFile( string strForm, string strDir, ArrayList strDat, int no, int jj) {
			// Builds the name from prefix and two zero-padded numbers: "Tmp", no = 3, jj = 12
			// gives "Tmp003_012.Tmp". The file is written before the path is returned.
			string nam		= strForm + no.ToString("000") + "_" + jj.ToString("000") + ".Tmp";
			string flnm		= SYS.ClsSystem.MakeDirFlnm( strDir, nam );
			SYS.ClsSystem.PutStringData( flnm, strDat );
			return flnm;
		}
		//========================================
		public string	NcTmpOutMes( string Mes, string MesA, TalvaTia.Fig.ClsXYZ pp )
		{
			// Builds "Mes,point,MesA,offset". While OffsetRvs is above 0 the offset is stepped up
			// and wrapped: 1 becomes 2 and 2 becomes 1; 0 would become 1. E.g. ("ST10", "", p)
			// with Offset 1 gives "ST10,<p>,,1".
			int offset = NcDat.NcDef.Offset;
			if( NcDat.NcDef.OffsetRvs > 0 ) {
				offset++;
				if( offset > 2 ) offset = 1;
			}
			string strBf	= Mes + "," + pp.toString() + "," + MesA + "," + offset.ToString();
			return	strBf;
		}


		/// <summary>
		/// Writes one move line for a line or arc from the end at pp to the other end; any other
		/// object gives an empty string.
		/// </summary>
		public string	NcTmpOutSub( object Obj, TalvaTia.Fig.ClsXYZ pp )
		{
			TalvaTia.Fig.ClsXYZ		pa	= new TalvaTia.Fig.ClsXYZ();
			string strBf;

			strBf = "";
			if( Obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine ) {
				TalvaTia.Fig.ClsLine l = new TalvaTia.Fig.ClsLine();
				l = (TalvaTia.Fig.ClsLine)Obj;

				// Edge 1 means pp is at Sp, so the target is Ep; edge 2 means the reverse. With
				// neither, pa stays a new point.
				int edge = l.searchEdge( pp, TalvaTia.Fig.ClsCrossPoints.EPSS );

				if( edge == 1 ) pa = l.Ep;
				if( edge == 2 ) pa = l.Sp;
				strBf = "G01, " + pa.toString() + ",";
				// Ch and Th are written with six decimals after the target point.
				strBf = strBf + l.Ch.ToString("0.000000") + ",";
				strBf += l.Th.ToString("0.000000");
			} 

			if( Obj.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc ) {

				TalvaTia.Fig.ClsArc a = new TalvaTia.Fig.ClsArc();
				a = (TalvaTia.Fig.ClsArc)Obj;

				int edge = a.searchEdge( pp, TalvaTia.Fig.ClsCrossPoints.EPSS );

				// For a full circle the end test cannot pick a direction, so it follows NcDat.Sp
				// and Offset. Sp inside with Offset 1 gives edge 1 (G03); Sp inside with another
				// offset gives G02; Sp outside with Offset 1 gives G02; otherwise G03.
				if( a.IsCircle() ) {
					if( a.InCircle( NcDat.Sp ) == 1 ) {
						edge = 2;
						if( NcDat.NcDef.Offset == 1 ) edge = 1;
					} else {
						edge = 1;
						if( NcDat.NcDef.Offset == 1 ) edge = 2;
					}
				}
	
				// Edge 1 becomes G03 to Ep and edge 2 becomes G02 to Sp. With neither, the line
				// has no G tag but still lists the point, centre, rr, Ch and Th.
				if( edge == 1 ) {
					pa = a.Ep;
					strBf = "G03, ";
				}
				if( edge == 2 ) {
					pa = a.Sp;
					strBf = "G02, ";
				}
				strBf = strBf + pa.toString() + ",";
				strBf = strBf + a.Cp.toString() + ",";
				strBf = strBf + a.rr.ToString("0.000000") + ",";
				strBf = strBf + a.Ch.ToString("0.000000") + ",";
				strBf += a.Th.ToString("0.000000");
			}
			return strBf;
		}
		//========================================
		//========================================
		// NC最終展開を行う2007/02/08
		//========================================
		// 返すNC文字列   躯体切取り用
		public ClsNcList NcTmpOut( int StNo, int EdNo, int ct )
		{
			//----------------------------------------
			//StNo					: 始切り代
			//EdNo					: 終切り代
			//ct					: 切り回数
			//----------------------------------------

			ClsNcList	strList		= new ClsNcList();			// NcList文字列格納用
			// Assembles final NC text from the recorded files. The main cut goes to strListMain,
			// the second cut to strListScnd (only when Sw1stCut is 1), and the CutLFiles lines to
			// strListLast, each line passed through HfpConvert with the start and end numbers set
			// for its pass.
			ArrayList	strDat		= new ArrayList();				// NcList文字列生成用ファイル
			int			i			= 0;								// 計数用

			//----------------------------------------
			// 躯体全体の切抜き回数のチェック
			//----------------------------------------
			int ctk = ct;
			// With Sw1stCut 1 only one main pass is made, and passes 1 to ct-1 go to strListScnd
			// below.
			if( NcType.Sw1stCut == 1 ) ctk = 1;

			//========================================
			int	ss	= 0;
			int	StNoT	= 0;
			int	EdNoT	= 0;
			for( i=0; i<ctk; i++ ) {
				if( NcType.SwDirection == 1 ) {
					//========================================================
					// 順次切抜き
					//========================================================
					StNoT	= StNo;
					EdNoT	= EdNo;
					// Sequential mode: every TmppFiles entry on each pass, with StNo only on pass
					// 0 and 10 after, and end number 10.
					if( i != 0 )	StNoT = 10;
					EdNoT	= 10;
			
					//---------------------------------------
					// 加工データのファイルから文字列に置き換え
					//---------------------------------------
					NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
					foreach( string fl in TmppFiles ) {
						strDat	= SYS.ClsSystem.GetStringData( fl );
						foreach( string str in strDat ) {
							string	strbf	= HfpConvert( NcHfp, str );
							strList.strListMain.Add( strbf );
						}
					}
				} else {
					//========================================================
					// 行きと戻りを混ぜた切抜き
					//========================================================

					// Ｓｔ＿Ｅｄ選択
					ss	= 0;
					StNoT	= StNo;
					EdNoT	= EdNo;
					// Mixed mode, e.g. ct = 3: pass 0 uses TmppFiles with ss 1 and StNo/30, pass 1
					// RvrtFiles with ss 0 and 50/30, pass 2 TmppFiles with ss 1 and 50/10. The
					// last-pass test uses ct, so with Sw1stCut 1 and ct 3 the single pass ends
					// with 30.
					if( i != 0 )	StNoT = 50;
					EdNoT	= 30;
					if( i == ct-1 )	EdNoT = 10;

					if( (i & 0x01) == 0 ) {
						//---------------------------------------
						// 逆のリストを作る
						//---------------------------------------
						ss = 1;
			
						NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
						foreach( string fl in TmppFiles ) {
							strDat	= SYS.ClsSystem.GetStringData( fl );
							foreach( string str in strDat ) {
								string	strbf	= HfpConvert( NcHfp, str );
								strList.strListMain.Add( strbf );
							}
						}
					} else {

						NcHfp.SetHfpStEd( ss, StNoT, EdNoT );

						foreach( string fl in RvrtFiles ) {
							strDat	= SYS.ClsSystem.GetStringData( fl );
							foreach( string str in strDat ) {
								string	strbf	= HfpConvert( NcHfp, str );
								strList.strListMain.Add( strbf );
							}
						}
					}
				}
			}

			//========================================================
			// 3次元躯体切抜きデータから文字列に置き換え(2次切抜き) 
			//========================================================
			if( NcType.Sw1stCut == 1 ) {
				//---------------------------------------
				// 躯体回転検出１次、２次切抜きチェック
				//---------------------------------------
				if( NcType.SwModoriLen == 1 ) {
					// i starts at 1, so the i != 0 tests below are always true and the start
					// number is always 10 or 50.
					for( i=1; i<ct; i++ ) {
						if( NcType.SwDirection == 1 ) {
							//========================================================
							// 順次切抜き
							//========================================================
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 10;
							EdNoT	= 10;

							//---------------------------------------
							// 加工データのファイルから文字列に置き換え
							//---------------------------------------
							NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
							// With SwModoriLen 1 the second cut replays ScndFiles and ScnRFiles;
							// otherwise the branch below replays TmppFiles and RvrtFiles.
							foreach( string fl in ScndFiles ) {
								strDat	= SYS.ClsSystem.GetStringData( fl );
								foreach( string str in strDat ) {
									string	strbf	= HfpConvert( NcHfp, str );
									strList.strListScnd.Add( strbf );
								}
							}
						} else {
							//========================================================
							// 行きと戻りを混ぜた切抜き
							//========================================================

							// Ｓｔ＿Ｅｄ選択
							ss	= 0;
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 50;
							EdNoT	= 30;
							if( i == ct-1 )	EdNoT = 10;

							if( (i & 0x01) == 0 ) {
								//---------------------------------------
								// 逆のリストを作る
								//---------------------------------------
								ss = 1;
					
								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
								foreach( string fl in ScndFiles ) {
									strDat	= SYS.ClsSystem.GetStringData( fl );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								}
							} else {

								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );

								foreach( string fl in ScnRFiles ) {
									strDat	= SYS.ClsSystem.GetStringData( fl );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								}
							}
						}
					}

				} else {
					for( i=1; i<ct; i++ ) {
						if( NcType.SwDirection == 1 ) {
							//========================================================
							// 順次切抜き
							//========================================================
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 10;
							EdNoT	= 10;

							//---------------------------------------
							// 加工データのファイルから文字列に置き換え
							//---------------------------------------
							NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
							foreach( string fl in TmppFiles ) {
								strDat	= SYS.ClsSystem.GetStringData( fl );
								foreach( string str in strDat ) {
									string	strbf	= HfpConvert( NcHfp, str );
									strList.strListScnd.Add( strbf );
								}
							}
						} else {
							//========================================================
							// 行きと戻りを混ぜた切抜き
							//========================================================

							// Ｓｔ＿Ｅｄ選択
							ss	= 0;
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 50;
							EdNoT	= 30;
							if( i == ct-1 )	EdNoT = 10;

							if( (i & 0x01) == 0 ) {
								//---------------------------------------
								// 逆のリストを作る
								//---------------------------------------
								ss = 1;

								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
								foreach( string fl in TmppFiles ) {
									strDat	= SYS.ClsSystem.GetStringData( fl );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								}
							} else {

								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );

								foreach( string fl in RvrtFiles ) {
									strDat	= SYS.ClsSystem.GetStringData( fl );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								}
							}
						}
					}
				}
			}

			//========================================================
			// ４角保護
			//========================================================

			foreach( string str in CutLFiles ) {
				// Every CutLFiles file uses ss 1 with start and end number 20, whatever the pass
				// settings above.
				StNoT	= 20;
				EdNoT	= 20;
				NcHfp.SetHfpStEd( 1, StNoT, EdNoT );
				strDat	= SYS.ClsSystem.GetStringData( str );
				foreach( string str2 in strDat ) {
					string	strbf	= HfpConvert( NcHfp, str2 );
					strList.strListLast.Add( strbf );
				}
			}

			return	strList;
		}
		//========================================================
		//========================================================
		// 返すNC文字列   躯体切取り用
		public ClsNcList NcTmpOut2( int StNo, int EdNo, int ct ) {
			//----------------------------------------
			//StNo					: 始切り代
			//EdNo					: 終切り代
			//ct					: 切り回数
			//----------------------------------------

			ClsNcList	strList		= new ClsNcList();				// NcList文字列格納用
			// Same passes as NcTmpOut, but the file loop is outermost: each TmppFiles entry gets
			// all its passes before the next entry starts. RvrtFiles is read at the same index, so
			// it needs at least as many entries as TmppFiles whenever a reverse file is read.
			ArrayList	strDat		= new ArrayList();				// NcList文字列生成用ファイル
			int			i			= 0;							// 計数用
			int			j			= 0;							// 計数用

			//----------------------------------------
			// 躯体全体の切抜き回数のチェック
			//----------------------------------------
			int ctk = ct;
			if( NcType.Sw1stCut == 1 ) ctk = 1;

			//========================================
			int	ss		= 0;
			int	StNoT	= 0;
			int	EdNoT	= 0;
			int	WCdat	= TmppFiles.Count;
			for( j=0; j<WCdat; j++ ) {
				for( i=0; i<ctk; i++ ) {
					if( NcType.SwDirection == 1 ) {
						//========================================================
						// 順次切抜き
						//========================================================
						StNoT	= StNo;
						EdNoT	= EdNo;
						if( i != 0 )	StNoT = 10;
						EdNoT	= 10;
				
						//---------------------------------------
						// 加工データのファイルから文字列に置き換え
						//---------------------------------------
						NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
						string	str0	= (string)TmppFiles[j];

						// For the last file with SwBackCut 1 the forward and reverse files are
						// swapped. E.g. two files and ct = 2 in mixed mode: file 0 takes Tmpp[0]
						// then Rvrt[0], and file 1 takes Rvrt[1] then Tmpp[1].
						if( j == WCdat-1 ) {
							// 最終の不要部分切抜きを早い段階で処理する本当は分からないが
							if( NcType.SwBackCut == 1 ) {
								str0	= (string)RvrtFiles[j];
							}
						}

						strDat	 = SYS.ClsSystem.GetStringData( str0 );
						foreach( string str in strDat ) {
							string	strbf	= HfpConvert( NcHfp, str );
							strList.strListMain.Add( strbf );
						}
					} else {
						//========================================================
						// 行きと戻りを混ぜた切抜き
						//========================================================

						// Ｓｔ＿Ｅｄ選択
						ss	= 0;
						StNoT	= StNo;
						EdNoT	= EdNo;
						if( i != 0 )	StNoT = 50;
						EdNoT	= 30;
						if( i == ct-1 )	EdNoT = 10;

						if( (i & 0x01) == 0 ) {
							//---------------------------------------
							// 逆のリストを作る
							//---------------------------------------
							ss = 1;
							NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
							string	str0	= (string)TmppFiles[j];

							if( j == WCdat-1 ) {
								// 最終の不要部分切抜きを早い段階で処理する本当は分からないが
								if( NcType.SwBackCut == 1 ) {
									str0	= (string)RvrtFiles[j];
								}
							}

							strDat	 = SYS.ClsSystem.GetStringData( str0 );
							foreach( string str in strDat ) {
								string	strbf	= HfpConvert( NcHfp, str );
								strList.strListMain.Add( strbf );
							}
						} else {

							NcHfp.SetHfpStEd( ss, StNoT, EdNoT );

							string	str0	= (string)RvrtFiles[j];
							if( j == WCdat-1 ) {
								// 最終の不要部分切抜きを早い段階で処理する本当は分からないが
								if( NcType.SwBackCut == 1 ) {
									str0	= (string)TmppFiles[j];
								}
							}
							strDat	 = SYS.ClsSystem.GetStringData( str0 );
							foreach( string str in strDat ) {
								string	strbf	= HfpConvert( NcHfp, str );
								strList.strListMain.Add( strbf );
							}
						}
					}
				}
			}

			//========================================================
			// 3次元躯体切抜きデータから文字列に置き換え(2次切抜き) 
			//========================================================
			if( NcType.Sw1stCut == 1 ) {
				//---------------------------------------
				// 躯体回転検出１次、２次切抜きチェック
				//---------------------------------------
				if( NcType.SwModoriLen == 1 ) {
					for( i=1; i<ct; i++ ) {
						if( NcType.SwDirection == 1 ) {
							//========================================================
							// 順次切抜き
							//========================================================
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 10;
							EdNoT	= 10;
							//---------------------------------------
							// 加工データのファイルから文字列に置き換え
							//---------------------------------------
							NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
							// Only the first ScndFiles entry (and below the first ScnRFiles entry)
							// is read, so those lists must not be empty on this path.
							string	str0	= (string)ScndFiles[0];
							strDat	 = SYS.ClsSystem.GetStringData( str0 );
							foreach( string str in strDat ) {
								string	strbf	= HfpConvert( NcHfp, str );
								strList.strListScnd.Add( strbf );
							}
						} else {
							//========================================================
							// 行きと戻りを混ぜた切抜き
							//========================================================
							// Ｓｔ＿Ｅｄ選択
							ss	= 0;
							StNoT	= StNo;
							EdNoT	= EdNo;
							if( i != 0 )	StNoT = 50;
							EdNoT	= 30;
							if( i == ct-1 )	EdNoT = 10;
							if( (i & 0x01) == 0 ) {
								//---------------------------------------
								// 逆のリストを作る
								//---------------------------------------
								ss = 1;
					
								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
								string	str0	= (string)ScndFiles[0];
								strDat	 = SYS.ClsSystem.GetStringData( str0 );
								foreach( string str in strDat ) {
									string	strbf	= HfpConvert( NcHfp, str );
									strList.strListScnd.Add( strbf );
								}
							} else {
								NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
								string	str0	= (string)ScnRFiles[0];
								strDat	 = SYS.ClsSystem.GetStringData( str0 );
								foreach( string str in strDat ) {
									string	strbf	= HfpConvert( NcHfp, str );
									strList.strListScnd.Add( strbf );
								}
							}
						}
					}
				} else {
					// Without SwModoriLen, the second cut repeats the per-file passes from pass 1
					// on, with the same last-file swap under SwBackCut.
					for( j=0; j<WCdat; j++ ) {
						for( i=1; i<ct; i++ ) {
							if( NcType.SwDirection == 1 ) {
								//========================================================
								// 順次切抜き
								//========================================================
								StNoT	= StNo;
								EdNoT	= EdNo;
								if( i != 0 )	StNoT = 10;
								EdNoT	= 10;
							
								//---------------------------------------
								// 加工データのファイルから文字列に置き換え
								//---------------------------------------
								NcHfp.SetHfpStEd( 0, StNoT, EdNoT );
								string	str0	= (string)TmppFiles[j];

								if( j == WCdat-1 ) {
									// 最終の不要部分切抜きを早い段階で処理する本当は分からないが
									if( NcType.SwBackCut == 1 ) {
										str0	= (string)RvrtFiles[j];
									}
								}

								strDat	 = SYS.ClsSystem.GetStringData( str0 );
								foreach( string str in strDat ) {
									string	strbf	= HfpConvert( NcHfp, str );
									strList.strListScnd.Add( strbf );
								}
							} else {
								//========================================================
								// 行きと戻りを混ぜた切抜き
								//========================================================

								// Ｓｔ＿Ｅｄ選択
								ss	= 0;
								StNoT	= StNo;
								EdNoT	= EdNo;
								if( i != 0 )	StNoT = 50;
								EdNoT	= 30;
								if( i == ct-1 )	EdNoT = 10;

								if( (i & 0x01) == 0 ) {
									//---------------------------------------
									// 逆のリストを作る
									//---------------------------------------
									ss = 1;
						
									NcHfp.SetHfpStEd( ss, StNoT, EdNoT );
									string	str0	= (string)TmppFiles[j];

									if( j == WCdat-1 ) {
										// 最終の不要部分切抜きを早い段階で処理する本当は分からないが
										if( NcType.SwBackCut == 1 ) {
											str0	= (string)RvrtFiles[j];
										}
									}

									strDat	 = SYS.ClsSystem.GetStringData( str0 );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								} else {

									NcHfp.SetHfpStEd( ss, StNoT, EdNoT );

									string	str0	= (string)RvrtFiles[j];
									if( j == WCdat-1 ) {
										if( NcType.SwBackCut == 1 ) {
											str0	= (string)TmppFiles[j];
										}
									}
									strDat	 = SYS.ClsSystem.GetStringData( str0 );
									foreach( string str in strDat ) {
										string	strbf	= HfpConvert( NcHfp, str );
										strList.strListScnd.Add( strbf );
									}
								}
							}
						}
					}
				}
			}

			//========================================================
			// ４角保護
			//========================================================

			foreach( string str in CutLFiles ) {
				// Same closing step as NcTmpOut: CutLFiles lines with ss 1 and 20/20 go to
				// strListLast.
				StNoT	= 20;
				EdNoT	= 20;
				NcHfp.SetHfpStEd( 1, StNoT, EdNoT );
				strDat	 = SYS.ClsSystem.GetStringData( str );
				foreach( string str2 in strDat ) {
					string	strbf	= HfpConvert( NcHfp, str2 );
					strList.strListLast.Add( strbf );
				}
			}

			return	strList;
		}
		//==================================================
		//==================================================
		public void		Delete()
		{
			// Deletes every file named in the five lists but leaves the name lists filled, so a
			// later NcTmpOut or a second Delete still sees the old names. TmpMain.Tmp and the
			// TmpRpt files are not in these lists.
			foreach( string f in TmppFiles ) System.IO.File.Delete( f );
			foreach( string f in RvrtFiles ) System.IO.File.Delete( f );
			foreach( string f in ScndFiles ) System.IO.File.Delete( f );
			foreach( string f in ScnRFiles ) System.IO.File.Delete( f );
			foreach( string f in CutLFiles ) System.IO.File.Delete( f );

			// The three generated line lists are emptied too, so MakeCutFiles after Delete has no
			// strListMain blocks to extract.
			strListMain.Clear();		// NcTmp生成リスト(完全NC)１次切り出し用
			strListScnd.Clear();		// NcTmp生成リスト(完全NC)２次切り出し用
			strListLast.Clear();
		}
	}
}
