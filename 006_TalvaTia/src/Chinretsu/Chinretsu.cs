/*
 * Models a display fixture as a drawable figure: a rotated rectangle with a name label standing at
 * Pos, owning a list of shelves, each shelf owning a list of products. Each level writes itself to
 * comma-separated text and to a BinaryWriter and reads itself back. The readers expect exactly the
 * order the writers produce: parent fields first, then a count, then the children. The Set
 * overloads that take another object or list create new ClsChinretsu, ClsTana and ClsProduct
 * objects and append them rather than replacing existing contents.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Drawing.Drawing2D;
using TalvaTia.SYS;
using TalvaTia.Fig;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.Chinretsu
{
		/// <summary>
		/// 陳列台: ClsChinretsu: class
		/// </summary>
		public class ClsChinretsu : ClsFig
		{
				/// <summary>
				/// Outline used for drawing, extents and hit tests. It is not saved; the first Set
				/// and both loaders rebuild it from Pos, Width, Depth and Angle, and the copying
				/// Set copies it.
				/// </summary>
				private ClsSquare Square = new ClsSquare();
				public double Depth = 0; // 奥行

				public double Width = 0; // 横幅

				/// <summary>
				/// Held in degrees and converted to radians only when handed to Square.
				/// </summary>
				public double Angle = 0; // 角度

				public ClsXYZ Pos = new ClsXYZ(); // 左下標點

				public ClsText2 Name = new ClsText2(); // 陳列台名

				public ClsTanaList TanaList = new ClsTanaList(); // 棚Data

				/// <summary>
				/// 初期値設定
				/// </summary>
				public void Init()
				{
						Em.Init();
						// Fig_Tana is the figure type every display fixture carries; Set and both
						// loaders write it again after copying Em.
						Em.FigType = ClsElmType.Fig_Tana;
						Depth = 0;
						Width = 0;
						Angle = 0;
						Pos.Init();
						Name.Init();
						// Emptying TanaList here means the copying Set starts with no shelves
						// before appending the source's.
						TanaList.Clear();
						Square.Init();
				}

				/// <summary>
				/// 陳列台： 初期値設定
				/// </summary>
				/// <param name="em"></param>
				/// <param name="pp"></param>
				/// <param name="lx"></param>
				/// <param name="ly"></param>
				/// <param name="th"></param>
				/// <param name="str"></param>
				public void Set( ClsElm em, ClsXYZ pp, double lx, double ly, double th, string str )
				{ // clsElm,clsXYZ,double,double,double,string
						// Init runs first, so the fixture starts with no shelves. lx becomes Width
						// and ly becomes Depth, and the label sits at pp with the same rotation as
						// the rectangle.
						Init();
						Em.Set( em );
						Em.FigType = ClsElmType.Fig_Tana;
						Pos.Set( pp );
						Depth = ly;
						Width = lx;
						Angle = th;
						Name.Set( pp, str, th, em.FigColor );
						Name.Set( 100.0, 80.0 );
						Square.Set( em, pp, lx, ly, th * Math.PI / 180.0 );
				}

				/// <summary>
				/// 陳列台： 初期値設定
				/// </summary>
				/// <param name="obj"></param>
				public void Set( ClsChinretsu obj )
				{ // ClsChinretsu
						Init();
						Em.Set( obj.Em );
						Em.FigType = ClsElmType.Fig_Tana;
						Pos.Set( obj.Pos );
						Depth = obj.Depth;
						Width = obj.Width;
						Angle = obj.Angle;
						Name.Set( obj.Name );
						Square.Set( obj.Square );
						TanaList.Set( obj.TanaList );
				}

				/// <summary>
				/// Copies only the drawing style; geometry and shelves are untouched.
				/// </summary>
				public void Set( ClsSetData obj )
				{
						Em.FigColor = obj.LineCol;
						Em.Layer = obj.Layer;
						Em.LineType = obj.LineType;
						Em.LineWidth = obj.LineWidth;
				}

				public void Draw( Graphics Gp, ClsSetData cp, ClsLayer CLayer )
				{
						// Nothing is drawn without a Graphics, for a deleted fixture, or when Em's
						// layer fails CLayer.ChkLayer.
						if( Gp == null )
								return;
						if( Em.ChkDel() )
								return;
						if( !CLayer.ChkLayer( Em.Layer ) )
								return;

						Square.Draw( Gp, cp, CLayer );
						Name.Draw( Gp, cp, CLayer );
				}

				public void Draw( Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col, int width )
				{
						// A copy of Em carries the override colour and width, so the stored style
						// is unchanged; this overload itself checks only deletion, not Gp or the
						// layer.
						ClsElm em = new ClsElm();
						em.Set( Em );
						em.FigColor = col;
						em.LineWidth = width;

						if( Em.ChkDel() )
								return;

						Square.Draw( em, Gp, cp, CLayer );
						Name.Draw( Gp, cp, CLayer, col );
				}

				/// <summary>
				/// Raises the number after '=' by one and pads it to at least three digits:
				/// "No=007" gives "No=008" and "No=999" gives "No=1000". Text without '=' throws at
				/// s[1].
				/// </summary>
				public string DataUp( string str )
				{
						string[] s = str.Split( '=' );
						int cc = ClsValue.StrToInt( s[1] );
						cc = cc + 1;
						string sx = s[0] + "=" + cc.ToString( "000" );
						return sx;
				}
				/// <summary>
				/// Returns the header line followed by TanaList's lines: a shelf count line, then
				/// one TANA line per shelf. The header holds the marker, colour, position, Depth,
				/// Width, Angle and name, each ending in a comma, and LoadStr expects this exact
				/// layout.
				/// </summary>
				public System.Collections.ArrayList SaveStr()
				{ // ArrayList
						string str = "TanaDai" + "," + Em.FigColor.ToString() + ","; // [TanaDai,カラー
						str = str + Pos.toString() + ",";
						str = str + Depth.ToString() + ",";
						str = str + Width.ToString() + ",";
						str = str + Angle.ToString() + ",";
						str = str + Name.str + ",";
						System.Collections.ArrayList strList = new System.Collections.ArrayList();
						strList.Add( str );
						System.Collections.ArrayList cList = TanaList.SaveStr();
						foreach( string s in cList ) {
								strList.Add( s );
						}
						return strList;
				}

				public ClsChinretsu LoadStr( System.Collections.ArrayList strList )
				{ // ArrayList
						// Only a list whose first line starts with TanaDai is read; otherwise null
						// is returned and this object is left as it was.
						string str = (string)strList[0];
						if( str.StartsWith( "TanaDai" ) ) {
								Em.Init();
								Em.FigType = ClsElmType.Fig_Tana;
								Pos.Load( 0, str );
								Em.FigColor = ClsValue.GetIntCommaPos( str, 1 );
								// Depth, Width, Angle and the name come from comma fields 5 to 8,
								// which leaves fields 2 to 4 for the position read by Pos.Load.
								Depth = ClsValue.GetDoubleCommaPos( str, 5 );
								Width = ClsValue.GetDoubleCommaPos( str, 6 );
								Angle = ClsValue.GetDoubleCommaPos( str, 7 );
								Name.str = ClsValue.GetStrCommaPos( str, 8 );
								Name.Set( Pos, Name.str, Angle, Em.FigColor );
								Name.Set( 100.0, 80.0 );
								// 領域辺の設定
								Square.Set( Em, Pos, Width, Depth, Angle * Math.PI / 180 );
								// 棚情報を設定する

								int ca = strList.Count;
								string str1 = (string)strList[1];
								string[] s1 = str1.Split( ',' );
								int lenct = ClsValue.StrToInt( s1[0] );
								if( lenct + 2 < ca )
										ca = lenct + 2;
								for( int na = 2; na < ca; na++ ) {
										string strT = (string)strList[na];
										ClsTana tana = new ClsTana();
										tana.LoadStr( strT );
										TanaList.Add( tana );
								}
						} else {
								return null;
						}
						return this;
				}

				public void Save( BinaryWriter obj )
				{
						// Writes Em, Pos, Depth, Width, Angle, Name and the shelves in the order
						// Load reads them; Square is not written.
						Em.Save( obj );
						Pos.Save( obj );
						obj.Write( Depth );
						obj.Write( Width );
						obj.Write( Angle );
						Name.Save( obj );
						TanaList.Save( obj );
				}

				public int Load( int sw, BinaryReader obj )
				{
						try {
								// When sw is 0 or less, Em is not read and the stream must begin
								// at Pos.
								if( sw > 0 )
										Em.Load( obj );
								Pos.Load( obj );
								Depth = obj.ReadDouble();
								Width = obj.ReadDouble();
								Angle = obj.ReadDouble();
								Name.Load( 1, obj );
								TanaList.Load( obj );
								Square.Set( Em, Pos, Width, Depth, Angle * Math.PI / 180 );
						} catch( EndOfStreamException e ) {
								MessageBox.Show( e.Message, "Check" );
								return -1;
						} catch( IOException e ) {
								MessageBox.Show( e.Message, "Check" );
								return -1;
						} return( 0 );
				}

				public ClsMaxMin GetMaxMin()
				{
						// A deleted fixture (Del non-zero) has no extent and returns null;
						// otherwise Square's box is widened to include Pos.
						if( Em.Del == 0 ) {
								ClsMaxMin cMM = Square.GetMaxMin();
								cMM.ChkMaxMin( Pos );
								return cMM;
						} return null;
				}

				public int search( ClsXYZ pp, double rr )
				{
						int md = 0;
						if( !Em.ChkDel() ) {
								md = Square.search( pp, rr );
						} return md;
				}

				public int chkInArea( ClsXYZ sp, ClsXYZ ep )
				{
						int md = 0;
						if( !Em.ChkDel() ) {
								md = Square.chkInArea( sp, ep );
						} return md;
				}

				public ListViewItem GetListViewItem( int no )
				{
						// Five columns are allocated, but only the number, name and position
						// rounded to whole units are filled.
						string[] buf = new string[5];
						buf[0] = no.ToString();
						buf[1] = Name.str;
						buf[2] = Pos.x.ToString( "0" );
						buf[3] = Pos.y.ToString( "0" );
						ListViewItem itm = new ListViewItem( buf );
						return itm;
				}

				public Boolean IsSame( ClsChinretsu Obj )
				{
						// Compares position, size, angle and label only; colour, other Em settings
						// and shelves are ignored.
						Boolean ck = false;
						if( Pos.Equals( Obj.Pos ) ) {
								if( Depth.Equals( Obj.Depth ) ) {
										if( Width.Equals( Obj.Width ) ) {
												if( Angle.Equals( Obj.Angle ) ) {
														if( Name.Equals( Obj.Name ) )
																ck = true;
												}
										}
								}
						} return ck;
				}
		}

		/// <summary>
		/// ClsChinretsu's List: ClsChinretsu リスト処理
		/// </summary>
		public class ClsChinretsuList : System.Collections.ArrayList
		{
				public void Init()
				{ // ArrayList初期化
						this.Clear();
				}

				/// <summary>
				/// Appends a new copy of each source fixture, made by ClsChinretsu.Set, without
				/// clearing this list first.
				/// </summary>
				public void Set( ClsChinretsuList dList )
				{
						foreach( ClsChinretsu obj in dList ) {
								ClsChinretsu cc = new ClsChinretsu();
								cc.Set( obj );
								this.Add( cc );
						}
				}
		}

		/// <summary>
		/// 商品 ClsProduct: Class
		/// </summary>
		public class ClsProduct
		{
				public string Name = ""; // 商品名

				public string Code = ""; // 商品コード

				public int Ct = 0; // 商品の数

				public double Width = 0; // 幅

				public void Init()
				{
						Name = "";
						Code = "";
						Ct = 0;
						Width = 0;
				}

				public void Set( string strName, string strCode, int cc, double lx )
				{
						Name = strName;
						Code = strCode;
						Ct = cc;
						Width = lx;
				}

				public void Set( ClsProduct obj )
				{
						Name = obj.Name;
						Code = obj.Code;
						Ct = obj.Ct;
						Width = obj.Width;
				}

				/// <summary>
				/// Yields four comma-terminated fields (name, code, count, width), the group that
				/// ClsProductList.LoadStr and ClsTana.LoadStr read back four at a time.
				/// </summary>
				public string SaveStr()
				{
						string str = "";
						str = str + Name + ",";
						str = str + Code + ",";
						str = str + Ct.ToString() + ",";
						str = str + Width.ToString() + ",";
						return str;
				}

				public void Set( string strA, string strB, string strC, string strD )
				{
						Name = strA;
						Code = strB;
						Ct = ClsValue.StrToInt( strC );
						Width = ClsValue.StrToDouble( strD );
				}

				/// <summary>
				/// This binary order must match Load.
				/// </summary>
				public void Save( BinaryWriter obj )
				{
						obj.Write( Name );
						obj.Write( Code );
						obj.Write( Ct );
						obj.Write( Width );
				}

				public int Load( BinaryReader obj )
				{
						try {
								Name = obj.ReadString();
								Code = obj.ReadString();
								Ct = obj.ReadInt32();
								Width = obj.ReadDouble();
						} catch( EndOfStreamException e ) {
								MessageBox.Show( e.Message, "ClsProduct Data End Check" );
								return -1;
						} catch( IOException e ) {
								MessageBox.Show( e.Message, "ClsProduct Load Check" );
								return -1;
						} return( 0 );
				}

				public ListViewItem GetListViewItem( int no )
				{
						string[] buf = new String[5];
						buf[0] = no.ToString();
						buf[1] = Name;
						buf[2] = Code;
						buf[3] = Ct.ToString();
						ListViewItem itm = new ListViewItem( buf );
						return itm;
				}
		}

		/// <summary>
		/// 商品 ClsProduct's List: Class
		/// </summary>
		public class ClsProductList : System.Collections.ArrayList
		{
				public void Init()
				{ // ArrayList初期化
						this.Clear();
				}

				/// <summary>
				/// Writes the product count, then every product's four fields, all on one line.
				/// </summary>
				public string SaveStr()
				{
						int ca = this.Count;
						string str = "";
						str = str + ca.ToString() + ",";
						foreach( ClsProduct obj in this ) {
								str = str + obj.SaveStr();
						}
						return str;
				}

				public void LoadStr( string str )
				{
						// Field 0, the count, is skipped, and products are read in groups of four
						// from field 1 while a full group remains. The trailing comma adds an
						// empty last field that the i + 3 < ca test leaves out:
						// "2,a,b,1,5,c,d,2,6," splits into 10 fields, and products start at fields
						// 1 and 5.
						string[] s = str.Split( ',' );
						int ca = s.Length;
						for( int i = 1; i + 3 < ca; i = i + 4 ) {
								ClsProduct obj = new ClsProduct();
								obj.Set( s[i], s[i + 1], s[i + 2], s[i + 3] );
								this.Add( obj );
						}
				}

				public void Save( System.IO.BinaryWriter obj )
				{
						int ca = this.Count;
						obj.Write( ca );
						foreach( ClsProduct it in this ) {
								it.Save( obj );
						}
				}

				public int Load( BinaryReader obj )
				{
						try {
								int ca = obj.ReadInt32();
								for( int i = 0; i < ca; i++ ) {
										ClsProduct it = new ClsProduct();
										it.Load( obj );
										this.Add( it );
								}
						} catch( EndOfStreamException e ) {
								MessageBox.Show( e.Message, "ClsProductList Data End Check" );
								return -1;
						} catch( IOException e ) {
								MessageBox.Show( e.Message, "ClsProductList Laod Check" );
								return -1;
						} return( 0 );
				}
		}

		/// <summary>
		/// 棚 : ClsTana: Class
		/// </summary>
		public class ClsTana
		{
				public double Height = 0; // 棚高さ
				public string Name = "";  // 番号
				public ClsProductList ProductList = new ClsProductList();

				public void Init()
				{
						// Only Height is reset; Name and ProductList keep their values.
						Height = 0;
				}

				public void Set( double hh )
				{
						Height = hh;
				}

				public void Set( double hh, string str )
				{
						Height = hh;
						Name = str;
				}

				public void Set( ClsTana obj )
				{
						Height = obj.Height;
						Name = obj.Name;
						// Products from obj are appended, so a shelf that already has products
						// ends up with both sets.
						this.Set( obj.ProductList );
				}

				public void Set( ClsProductList dList )
				{
						foreach( ClsProduct obj in dList ) {
								ClsProduct pr = new ClsProduct();
								pr.Set( obj );
								ProductList.Add( pr );
						}
				}

				public string SaveStr()
				{
						// Fields are TANA, name, height, then ProductList's count and products, so
						// products start at field 4.
						string str = "TANA" + "," + Name + "," + Height.ToString() + ",";
						str = str + ProductList.SaveStr();
						return str;
				}

				public void LoadStr( string str )
				{
						string[] s = str.Split( ',' );
						// Field 3, the product count, is skipped; product groups start at field 4
						// under the same full-group rule as ClsProductList.LoadStr.
						Name = s[1];
						Height = ClsValue.StrToDouble( s[2] );
						int ct = s.Length;
						for( int i = 4; i + 3 < ct; i = i + 4 ) {
								ClsProduct pr = new ClsProduct();
								pr.Set( s[i], s[i + 1], s[i + 2], s[i + 3] );
								ProductList.Add( pr );
						}
				}

				public void Save( System.IO.BinaryWriter obj )
				{
						// Binary order is Height then Name, the reverse of the text form; Load
						// reads in this order.
						obj.Write( Height );
						obj.Write( Name );
						this.ProductList.Save( obj );
				}
				public int Load( BinaryReader obj )
				{
						try {
								Height = obj.ReadDouble();
								Name = obj.ReadString();
								this.ProductList.Load( obj );
						} catch( EndOfStreamException e ) {
								MessageBox.Show( e.Message, "ClsTana Data End Check" );
								return -1;
						} catch( IOException e ) {
								MessageBox.Show( e.Message, "ClsTana Load Check" );
								return -1;
						} return( 0 );
				}

				public ListViewItem GetListViewItem( int no )
				{
						string[] buf = new String[5];
						buf[0] = no.ToString();
						buf[1] = Name;
						buf[2] = Height.ToString( "0" );
						ListViewItem itm = new ListViewItem( buf );
						return itm;
				}
		}

		/// <summary>
		/// 棚 : ClsTana's List: Class
		/// </summary>
		public class ClsTanaList : System.Collections.ArrayList
		{
				public void Init()
				{ // ArrayList初期化
						this.Clear();
				}

				public void Set( ClsTanaList dList )
				{
						foreach( ClsTana obj in dList ) {
								ClsTana tana = new ClsTana();
								tana.Set( obj );
								Add( tana );
						}
				}

				public ArrayList SaveStr()
				{
						ArrayList strList = new ArrayList();
						int ca = Count;
						// The first entry is the shelf count, then one line per shelf.
						// ClsTanaList.LoadStr skips that entry, and ClsChinretsu.LoadStr uses it
						// as a limit.
						string str = ca.ToString() + ",";
						strList.Add( str );
						foreach( ClsTana cT in this ) {
								str = cT.SaveStr();
								strList.Add( str );
						} return strList;
				}

				public void LoadStr( System.Collections.ArrayList strList )
				{
						int i = 0;
						// Entry 0, the count line, is skipped; every later entry is loaded and
						// appended as a shelf.
						foreach( string str in strList ) {
								if( i != 0 ) {
										ClsTana tana = new ClsTana();
										tana.LoadStr( str );
										Add( tana );
								}
								i++;
						}
				}

				public void Save( System.IO.BinaryWriter obj )
				{
						int ca = this.Count;
						obj.Write( ca );
						foreach( ClsTana it in this ) {
								it.Save( obj );
						}
				}

				public int Load( System.IO.BinaryReader obj )
				{
						try {
								int ca = obj.ReadInt32();
								for( int i = 0; i < ca; i++ ) {
										ClsTana tana = new ClsTana();
										tana.Load( obj );
										Add( tana );
								}
						} catch( EndOfStreamException e ) {
								MessageBox.Show( e.Message, "ClsTana Data End Check" );
								return -1;
						} catch( IOException e ) {
								MessageBox.Show( e.Message, "ClsTana Load Check" );
								return -1;
						} return( 0 );
				}
		}
}
