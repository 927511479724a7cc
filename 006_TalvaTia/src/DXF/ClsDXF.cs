/*
 * Turns DXF text, held as an ArrayList of alternating group-code and value lines, into the
 * program's figure objects, and builds the fixed text blocks used to write DXF files.
 * GetArrayLayerAndColor should run before parsing, because the layer numbers that SetDxfData
 * assigns are positions in the layer list it fills. GetDxfData first runs a pre-pass for
 * dimensions and blocks. It then reads one entity at a time: each entity object is filled pair by
 * pair through SetDxfData until the next code-0 pair, and that pair starts the next entity.
 * GetDxfData2 walks the data the same way but returns the raw entity objects instead of figures.
 * The header, entity-section and end-section builders return padded code/value lines ready for
 * output.
 */
using TalvaTia.DXF;
using TalvaTia.FigList;
using TalvaTia.ClsStr;
using TalvaTia.SYS;
using System;
using System.Collections;
using System.Diagnostics;
using System.Windows.Forms;

namespace TalvaTia
{
	namespace DXF
	{
		/// <summary>
		/// Holds the layer and color lookups, the line-type and color tables, block and dimension
		/// data, and the header dimension sizes. All of these persist between calls, so a parse
		/// depends on what earlier calls on the same instance have filled in.
		/// </summary>
		public class ClsDXF
		{
			/// <summary>
			/// Section, table, block and entity keywords that appear as values of group code 0.
			/// </summary>
			public string[] strDxf0Member = new string[]
			{
				"SECTION",
				"ENDSEC",
				"TABLE",
				"ENDTAB",
				"BLOCK",
				"ENDBLK",
				"LAYER",
				"CIRCLE",
				"LINE",
				"INSERT",
				"VERTEX",
				"POLYLINE",
				"SEQEND",
				"EOF"
			};

			/// <summary>
			/// Maps DXF line-type names to the numeric line types stored in each entity's
			/// Em.LineType; the constructor fills it in.
			/// </summary>
			public ClsDxfLineTypeList DxfLT = new ClsDxfLineTypeList();

			/// <summary>
			/// Color pairs consulted by GetDxfColorNo when a group 62 value is read; the
			/// constructor fills it in.
			/// </summary>
			public ClsDxfLineColorList DxfLC = new ClsDxfLineColorList();

			/// <summary>
			/// Distinct layer names in first-seen order, filled by GetArrayLayerAndColor. An
			/// entity's layer number is its name's index in this list.
			/// </summary>
			public ArrayList ClsDxfLayer = new ArrayList();

			/// <summary>
			/// Distinct group 62 color strings in first-seen order, filled by GetArrayLayerAndColor
			/// and written out by ClsDxfColorOut.
			/// </summary>
			public ArrayList ClsDxfColor = new ArrayList();

			/// <summary>
			/// Factor handed to DxfSet only for lines, points, arcs and blocks; the other entity
			/// types receive no scale.
			/// </summary>
			public double Scale = 1;

			/// <summary>
			/// Default dimension sizes (extension, arrow size, offset, text height).
			/// CheckDimensionData replaces each one when the header holds the matching $DIM
			/// variable followed by a code 40 value.
			/// </summary>
			private double DimExe = 0.18;

			private double DimAsz = 0.18;

			private double DimExo = 0.0625;

			private double DimTxt = 0.18;

			/// <summary>
			/// Blocks read from the whole data by GetDxfData; a DIMENSION entity is drawn by
			/// looking up its named block here.
			/// </summary>
			private ClsDxfBlockList BlockList = new ClsDxfBlockList();

			/// <summary>
			/// Dimension entities collected by the CheckDimensionData pre-pass; GetDxfData replaces
			/// it on each call.
			/// </summary>
			private ClsDxfList DimsnList = new ClsDxfList();

			/// <summary>
			/// Fills the two lookup tables before any parsing, because SetDxfData relies on both
			/// for codes 6 and 62.
			/// </summary>
			public ClsDXF()
			{
				// CONTINUOUS, C6CONTINUOUS and BYBLOCK all share line type 0, so the dashed,
				// hidden, center and phantom types are the only names that get a nonzero type.
				DxfLT.Add("CONTINUOUS", 0);
				DxfLT.Add("C6CONTINUOUS", 0);
				DxfLT.Add("HIDDEN", 2);
				DxfLT.Add("DASHED", 1);
				DxfLT.Add("CENTER", 3);
				DxfLT.Add("PHANTOM", 4);
				DxfLT.Add("BYBLOCK", 0);
				// Each Add registers one pair for GetDxfColorNo; several pairs share 0 as their
				// second value.
				DxfLC.Add(0,0);
				DxfLC.Add(1,6);
				DxfLC.Add(2,8);
				DxfLC.Add(3,4);
				DxfLC.Add(4,7);
				DxfLC.Add(5,2);
				DxfLC.Add(6,5);
				DxfLC.Add(7,0);
				
			}
			/// <summary>
			/// Applies one group-code/value pair to a partly built entity and returns the same
			/// object so the caller can keep reassigning it. The type is chosen by comparing the
			/// full runtime type name. Codes 6, 8 and 62 (line type, layer, color) are handled here
			/// for most entity types, and every other code goes to the entity's own DxfSet. For
			/// example, ("8","WALL") with layers [WALL, DOOR] sets Em.Layer to 0, and ("10","12.5")
			/// is handed to DxfSet.
			/// </summary>
			public object SetDxfData(object obj,string strA,string strB)
			{
				// The parsing loops also pass in the terminating code-0 pair that starts the next
				// entity. Returning here leaves the current entity untouched by that pair.
				int aa = ClsValue.StrToInt(strA);
				if (aa == 0) return obj;
				// The match is on the exact namespace-qualified name, so a subclass or a renamed
				// type matches no branch and ends at the final return unchanged.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfLine")
				{
					ClsDxfLine p = (ClsDxfLine)obj;
                    switch (aa)
					{
                        // The line type is looked up with the value as written. Only the BYBLOCK
                        // check uses the uppercased copy, so "byblock" still sets LineWidth to 1.
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
                            break;
                        // A layer name missing from ClsDxfLayer resolves to 0, the same number as
                        // the first listed layer.
                        case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
                            break;
                        case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        // Lines, points and arcs get Scale along with the code and value; most
                        // other types below call DxfSet without it.
                        default:
                            p.DxfSet(aa,strB, Scale);
                            break;
                    }
					return p;
				}

				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfPoint")
				{
					ClsDxfPoint p = (ClsDxfPoint)obj;
                    switch (aa)
                    {
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
                            strB = strB.ToUpper();
                            if (strB.Equals("BYBLOCK"))
                            {
                                p.Em.LineWidth = 1;
                            }
                            break;
                        case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
                            break;
                        case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB, Scale);
                            break;
                    }
					return p;
				}
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfArc")
				{
					ClsDxfArc p = (ClsDxfArc)obj;
                    switch (aa)
                    {
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
                            strB = strB.ToUpper();
                            if (strB.Equals("BYBLOCK"))
                            {
                                p.Em.LineWidth = 1;
                            }
                            break;
                        case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
                            break;
                        case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB, Scale);
                            break;
                    }
					return p;
				}
				// Solids take the line type without the BYBLOCK width rule, and DxfSet receives no
				// scale.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfSolid")
				{
					ClsDxfSolid p = (ClsDxfSolid)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
                            break;
                        case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Vertices take codes 6, 8 and 62 like the others, with no BYBLOCK width rule, and
				// leave coordinates to DxfSet without a scale.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfVertex")
				{
					ClsDxfVertex p = (ClsDxfVertex)obj;
					switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Polyline headers follow the line pattern, including BYBLOCK, but DxfSet gets no
				// scale.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfPolyLine")
				{
					ClsDxfPolyLine p = (ClsDxfPolyLine)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Lightweight polylines keep their vertex data entirely inside DxfSet, since every
				// code except 6, 8 and 62 lands in the default branch.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfLwPolyLine")
				{
					ClsDxfLwPolyLine p = (ClsDxfLwPolyLine)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Text uses the BYBLOCK width rule; the text string (code 1) takes the same DxfSet
				// path as any other code.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfText")
				{
					ClsDxfText p = (ClsDxfText)obj;
					switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
						case 1:
							p.DxfSet(aa, strB);
							break;
						default:
							p.DxfSet(aa, strB);
							break;
					}
					return p;
				}

				// MTEXT uses no BYBLOCK width rule; code 1 and all other codes go to DxfSet.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfMtext")
				{
					ClsDxfMtext p = (ClsDxfMtext)obj;
					switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
							break;
						case 1:
							p.DxfSet(aa,strB);
							break;
						default:
							p.DxfSet(aa, strB);
							break;
					}
					return p;
				}
				// Dimensions keep their other codes in DxfSet. GetDxfData later uses the block
				// name stored there to draw them.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfDimension")
				{
					ClsDxfDimension p = (ClsDxfDimension)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Leader attributes follow the common pattern, with BYBLOCK giving LineWidth 1.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfLeader")
				{
					ClsDxfLeader p = (ClsDxfLeader)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}

				// Spline attributes follow the common pattern; the control and fit data go through
				// DxfSet.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfSpline")
				{
					ClsDxfSpline p = (ClsDxfSpline)obj;
                    switch (aa)
					{
                        case 6:
                            p.Em.LineType = DxfLT.GetLineType(strB);
							strB = strB.ToUpper();
							if (strB.Equals("BYBLOCK"))
							{
								p.Em.LineWidth = 1;
							}
							break;
						case 8:
                            p.Em.Layer = GetDxfLayerNo(strB);
							break;
						case 62:
                            p.Em.FigColor = DxfLC.GetDxfColorNo(strB);
                            break;
                        default:
                            p.DxfSet(aa, strB);
                            break;
                    }
					return p;
				}
				// Blocks skip the shared 6/8/62 handling, so every code, layer and color included,
				// goes to DxfSet together with Scale.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfBlock")
				{
					ClsDxfBlock p = (ClsDxfBlock)obj;
					p.DxfSet(aa, strB, Scale);
					return p;
				}
				// Inserts likewise pass every code to DxfSet, with no scale.
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfInsert")
				{
					ClsDxfInsert p = (ClsDxfInsert)obj;
					p.DxfSet(aa, strB);
					return p;
				}

				// Objects of any other type come back as they were passed in.
				return obj;
			}

			/// <summary>
			/// Rebuilds the layer-name and color lists from the whole data before parsing. It steps
			/// two lines at a time and stops at the first EOF value. For example, the pairs
			/// ("8","WALL"), ("62","3"), ("8","WALL"), ("8","DOOR") leave ClsDxfLayer as [WALL,
			/// DOOR] and ClsDxfColor as ["3"].
			/// </summary>
			public void GetArrayLayerAndColor(ArrayList strList)
			{
				// Both lists are cleared first, so layer indexes always reflect the most recent
				// data and not a mix of earlier files.
				ClsDxfLayer.Clear();
				ClsDxfColor.Clear();
				int aa = - 1;

				string strA = "";
				string strB = "";
				int i2 = strList.Count;
				int i = 0;
				do
				{
					int j = 0;
					// Both lines are read before anything is checked, so i already points past the
					// value. The number shown in the error box is therefore the 1-based position
					// of the value line.
					strA = (string)strList[i++];
					strB = (string)strList[i++];
					aa = 0;
					// j stays 0 unless the code line is present and numeric, so only clean integer
					// codes take part in layer and color collection.
					if (string.ReferenceEquals(strA, null) == false)
					{
						ClsString c20 = new ClsString();
						// A code containing a dot is reported with a message box for every such
						// line, and that pair is then skipped.
						int nc = c20.ChkChar('.',strA);
						if (nc > 0)
						{
							MessageBox.Show("Dxf Data Error Line No = " + i.ToString());
						}
						else
						{
							bool nb = c20.IsNumber(strA);
							if (nb == true)
							{
								aa = ClsValue.StrToInt(strA);
								j = 1;
							}
						}

					}

					// EOF ends the scan before its pair is examined, and any lines after it are
					// never read.
					if (strB.Equals("EOF")) return;
					if (j == 1)
					{
						// Both collectors receive every numeric pair; each one reacts only to its
						// own code (8 or 62).
						GetLayerArray(strA, strB);
						GetColorArray(strA, strB);
					}
				} while (i < i2);
			}

			/// <summary>
			/// Returns the index of the name in ClsDxfLayer by exact, case-sensitive match. With
			/// [WALL, DOOR], "DOOR" gives 1, but an unknown name or an empty list gives 0, so such
			/// entities land on the first layer.
			/// </summary>
			private int GetDxfLayerNo(string str)
			{
				int aa = 0;
				int dd = ClsDxfLayer.Count;
				for (int i = 0; i < dd; i++)
				{
					string a3 = (string)ClsDxfLayer[i];
					if (str.Equals(a3))
					{
						aa = i;

						break;
					}
				}

				return aa;
			}

			/// <summary>
			/// Adds the value of a code 8 pair to the layer list if it is not already there,
			/// keeping the first-seen order that layer numbers depend on.
			/// </summary>
			private void GetLayerArray(string strA, string strB)
			{
				int aa = ClsValue.StrToInt(strA);
				if (aa == 0) return;
				if (aa == 8)
				{
					int n = ChkLayerArray(strB);
					if (n == 0) ClsDxfLayer.Add(strB);
				}
			}

			/// <summary>
			/// Returns 1 if the name is already listed and 0 if not. The string == operator
			/// compares by value, so "Wall" and "WALL" count as different layers.
			/// </summary>
			private int ChkLayerArray(string strLay)
			{
				int ss = 0;
				int dd = ClsDxfLayer.Count;
				for (int i = 0; i < dd; i++)
				{
					string a3 = (string)ClsDxfLayer[i];
					if (a3 == strLay)
					{
						ss = 1;

						break;
					}
				}

				return ss;
			}

			/// <summary>
			/// Adds the value of a code 62 pair to the color list once. Values are compared as
			/// text, so "3" and "  3" are kept as separate entries.
			/// </summary>
			private void GetColorArray(string strA, string strB)
			{
				int aa = ClsValue.StrToInt(strA);
				if (aa == 0) return;
				if (aa == 62)
				{
					int n = ChkColorArray(strB);
					if (n == 0) ClsDxfColor.Add(strB);
				}
			}

			/// <summary>
			/// Returns 1 if the color string is already listed, 0 otherwise.
			/// </summary>
			private int ChkColorArray(string strCol)
			{
				int ss = 0;
				int dd = ClsDxfColor.Count;
				for (int i = 0; i < dd; i++)
				{
					string a3 = (string)ClsDxfColor[i];
					if (a3 == strCol)
					{
						ss = 1;

						break;
					}
				}

				return ss;
			}

			/// <summary>
			/// Converts the data into a figure list. SwEntities set to 1 keeps entities from the
			/// start; set to 0, it discards them until a section whose code 2 value is ENTITIES is
			/// passed. SwZ0 set to 1 forces z coordinates to 0. Entities that GetVectorFig-style
			/// methods expand into several figures are added with AddList.
			/// </summary>
			public ClsFigList GetDxfData(int SwEntities, int SwZ0, ArrayList strList)
			{
				// The pre-pass runs first, so dimensions and the header dimension sizes are known
				// before the main walk. SetBlock then prepares the block lookup that DIMENSION
				// entities use below.
				this.DimsnList = CheckDimensionData(strList);
				this.BlockList.SetBlock(strList);
				ArrayList strPlateList = this.BlockList.GetNameList();
				ArrayList strDimension = this.DimsnList.GetDimensionData();
				foreach (string strData in strDimension)
				{
					strPlateList.Add(strData);
				}

				// The block names followed by the dimension data strings are written to Tmp.TXT as
				// a side listing; the parse does not read them back.
				ClsSystem.PutStringData("Tmp.TXT",strPlateList);
				ClsFigList FigList = new ClsFigList();
				int aa = -1;

				string strA = "";
				string strB = "";
				int i2 = strList.Count;
				int i = 0;
				do
				{
					// Each entity loop stops after reading the code-0 pair that begins the next
					// entity. When aa is 0, that pair is still in strA/strB and is reused here
					// instead of being skipped.
					if (aa != 0)
					{
						strA = (string)strList[i++];
						strB = (string)strList[i++];
					}
					// A missing code line counts as code 0, so its value is still tested as an
					// entity name.
					if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
					if (strB.Equals("EOF"))
					{
						break;
					}

					// Every entity branch below follows the same pattern: read pairs into a new
					// object until a code of 0 or less appears, then optionally flatten z and add
					// the figure.
					if (strB.Equals("LINE")) //文字列比較を使う場合
					{
						ClsDxfLine c01 = new ClsDxfLine();
						// The code-0 pair that ends this loop is also passed to SetDxfData, which
						// ignores it, and it then drives the next outer pass.
						do
						{
							strA = (string)strList[i++];
							strB = (string)strList[i++];
							aa = ClsValue.StrToInt(strA);
							c01 = (ClsDxfLine)SetDxfData(c01, strA, strB);
						} while (aa > 0);
						// Flattening is applied after all coordinates are read, so it overrides
						// any code 30/31 z value.
						if (SwZ0 == 1)
						{
							c01.Sp.z = 0;
							c01.Ep.z = 0;
						}
						// With SwEntities at 0 the line is still fully parsed, so the reading
						// position advances correctly, but nothing is added.
						if (SwEntities == 1) FigList.Add(c01.GetLine());
					}
					else
					{
						if (strB.Equals("POINT")) //文字列比較を使う場合
						{
							ClsDxfPoint c11 = new ClsDxfPoint();
							do
							{
								strA = (string)strList[i++];
								strB = (string)strList[i++];
								aa = ClsValue.StrToInt(strA);
								c11 = (ClsDxfPoint)SetDxfData(c11, strA, strB);
							} while (aa > 0);
							if (SwZ0 == 1)
							{
								c11.Sp.z = 0;
							}
							if (SwEntities == 1) FigList.Add(c11.GetPoint());
						}
						else
						{
							if (strB.Equals("CIRCLE")) //文字列比較を使う場合
							{
								// CIRCLE reuses the arc object. After parsing, start and end are
								// both set to the point SetAngle(0) returns, which makes them
								// coincide for a full circle.
								ClsDxfArc c21 = new ClsDxfArc();
								do
								{
									strA = (string)strList[i++];
									strB = (string)strList[i++];
									aa = ClsValue.StrToInt(strA);
									c21 = (ClsDxfArc)SetDxfData(c21, strA, strB);
								} while (aa > 0);
								c21.Sp = c21.SetAngle(0);
								c21.Ep = c21.SetAngle(0);
								if (SwZ0 == 1)
								{
									c21.Sp.z = 0;
									c21.Ep.z = 0;
									c21.Cp.z = 0;
								}
								if (SwEntities == 1) FigList.Add(c21.GetArc());
							}
							else
							{
								if (strB.Equals("ARC")) //文字列比較を使う場合
								{
									// ARC keeps the start and end that DxfSet derived from the
									// data; SetAngle is not called here.
									ClsDxfArc c31 = new ClsDxfArc();
									do
									{
										strA = (string)strList[i++];
										strB = (string)strList[i++];
										aa = ClsValue.StrToInt(strA);
										c31 = (ClsDxfArc)SetDxfData(c31, strA, strB);
									} while (aa > 0);
									if (SwZ0 == 1)
									{
										c31.Sp.z = 0;
										c31.Ep.z = 0;
										c31.Cp.z = 0;
									}
									if (SwEntities == 1) FigList.Add(c31.GetArc());
								}
								else
								{
									if (strB.Equals("SOLID")) //文字列比較を使う場合
									{
										// Solid corners Sp, Ep, Mp and Lp are all flattened when
										// SwZ0 is 1.
										ClsDxfSolid c41 = new ClsDxfSolid();
										do
										{
											strA = (string)strList[i++];
											strB = (string)strList[i++];
											aa = ClsValue.StrToInt(strA);
											c41 = (ClsDxfSolid)SetDxfData(c41, strA, strB);
										} while (aa > 0);
										if (SwZ0 == 1)
										{
											c41.Sp.z = 0;
											c41.Ep.z = 0;
											c41.Mp.z = 0;
											c41.Lp.z = 0;
										}
										if (SwEntities == 1) FigList.Add(c41.GetSolid());
									}
									else
									{
										if (strB.Equals("LWPOLYLINE")) //文字列比較を使う場合
										{
											// Lightweight polylines get no z flattening here,
											// whatever SwZ0 says. GetVectorFig expands them into a
											// list of figures that AddList appends.
											ClsDxfLwPolyLine c51 = new ClsDxfLwPolyLine();
											do
											{
												strA = (string)strList[i++];
												strB = (string)strList[i++];
												aa = ClsValue.StrToInt(strA);
												c51 = (ClsDxfLwPolyLine)SetDxfData(c51, strA, strB);
											} while (aa > 0);
											if (SwEntities == 1) FigList.AddList(c51.GetVectorFig());
										}
										else
										{
											if (strB.Equals("POLYLINE")) //文字列比較を使う場合
											{
												// The polyline header is read first; its loop stops
												// at the code-0 pair of the first VERTEX or of the
												// SEQEND.
												ClsDxfPolyLine c61 = new ClsDxfPolyLine();
												do
												{
													strA = (string)strList[i++];
													strB = (string)strList[i++];
													aa = ClsValue.StrToInt(strA);
													c61 = (ClsDxfPolyLine)SetDxfData(c61, strA, strB);
												} while (aa > 0);
												// Vertex objects are read and attached one by one
												// while the current code-0 value is VERTEX. The
												// SEQEND pair that stops this loop is left current,
												// and the outer walk's skip branch then consumes it.
												do
												{
													if (aa == 0)
													{
														if (strB.Equals("VERTEX")) //文字列比較を使う場合
														{
															ClsDxfVertex cwww = new ClsDxfVertex();
															do
															{
																strA = (string)strList[i++];
																strB = (string)strList[i++];
																aa = ClsValue.StrToInt(strA);
																cwww = (ClsDxfVertex)SetDxfData(cwww, strA, strB);
															} while (aa > 0);
															c61.AddVertex(cwww);
														}
													}
												} while (strB.Equals("VERTEX"));
												// Only the polyline's Sp is flattened; the vertex z
												// values are left as read.
												if (SwZ0 == 1)
												{
													c61.Sp.z = 0;
												}
												// Add on the polyline returns the figures built from
												// its vertices, and AddList appends them.
												if (SwEntities == 1) FigList.AddList(c61.Add());
											}
											else
											{
												if (strB.Equals("TEXT")) //文字列比較を使う場合
												{
													// Single-line text: only the insertion point Sp is
													// flattened.
													ClsDxfText c71 = new ClsDxfText();
													do
													{
														strA = (string)strList[i++];
														strB = (string)strList[i++];
														aa = ClsValue.StrToInt(strA);
														c71 = (ClsDxfText)SetDxfData(c71, strA, strB);
													} while (aa > 0);
													if (SwZ0 == 1)
													{
														c71.Sp.z = 0;
													}
													if (SwEntities == 1) FigList.Add(c71.GetText());
												}
												else
												{
													if (strB.Equals("MTEXT")) //文字列比較を使う場合
													{
														// Multi-line text is added through GetText in the
														// same way as TEXT.
														ClsDxfMtext c81 = new ClsDxfMtext();
														do
														{
															strA = (string)strList[i++];
															strB = (string)strList[i++];
															aa = ClsValue.StrToInt(strA);
															c81 = (ClsDxfMtext)SetDxfData(c81, strA, strB);
														} while (aa > 0);
														if (SwZ0 == 1)
														{
															c81.Sp.z = 0;
														}
														if (SwEntities == 1)
														{
															FigList.Add(c81.GetText());
														}
													}
													else
													{
														if (strB.Equals("DIMENSION")) //文字列比較を使う場合
														{
															// The dimension's own attributes are parsed only to
															// get its Name. The drawn result comes from the
															// block of that name, converted to figures and
															// appended as one item through Add.
															ClsDxfDimension c91 = new ClsDxfDimension();
															do
															{
																strA = (string)strList[i++];
																strB = (string)strList[i++];
																aa = ClsValue.StrToInt(strA);
																c91 = (ClsDxfDimension)SetDxfData(c91, strA, strB);
															} while (aa > 0);
															if (SwEntities == 1)
															{
																ClsDxfList DxfList = this.BlockList.GetDxfList(c91.Name);
																ClsFigList FigList2 = DxfList.GetVectorFig();
																FigList.Add(FigList2);
																
															}
														}
														else
														{
															if (strB.Equals("LEADER")) //文字列比較を使う場合
															{
																ClsDxfLeader c101 = new ClsDxfLeader();
																do
																{
																	strA = (string)strList[i++];
																	strB = (string)strList[i++];
																	aa = ClsValue.StrToInt(strA);
																	c101 = (ClsDxfLeader)SetDxfData(c101, strA, strB);
																} while (aa > 0);
																if (SwEntities == 1) FigList.Add(c101.GetLeader());
															}
															else
															{
																if (strB.Equals("SPLINE")) //文字列比較を使う場合
																{
																	// A spline yields two figure results, A and B. Both
																	// receive SwZ0 so that they can flatten z
																	// themselves.
																	ClsDxfSpline c111 = new ClsDxfSpline();
																	do
																	{
																		strA = (string)strList[i++];
																		strB = (string)strList[i++];
																		aa = ClsValue.StrToInt(strA);
																		c111 = (ClsDxfSpline)SetDxfData(c111, strA, strB);
																	} while (aa > 0);
																	if (SwEntities == 1 )
																	{
																		FigList.Add(c111.GetVectorFigA(SwZ0));
																		FigList.Add(c111.GetVectorFigB(SwZ0));
																	}
																}
																else
																{
																	// Any other code-0 value (SECTION, TABLE, BLOCK,
																	// SEQEND and so on) is skipped up to the next code-0
																	// pair. A code 2 value of ENTITIES met along the way
																	// switches adding on, and it stays on for the rest
																	// of the data.
																	do
																	{
																		strA = (string)strList[i++];
																		strB = (string)strList[i++];
																		aa = ClsValue.StrToInt(strA);
																		if (aa == 2)
																		{
																			if (strB.Equals("ENTITIES")) SwEntities = 1;
																		}
																	} while (aa > 0);
																}
															}

														}

													}

												}

											}

										}

									}

								}

							}

						}

					}
				} while (i < i2);

				// The walk also ends without EOF once the index reaches the list count.
				return FigList;
			}

			/// <summary>
			/// Walks the data exactly like GetDxfData but collects the parsed entity objects
			/// themselves in a ClsDxfList. It also handles BLOCK and INSERT, and it has no
			/// dimension or block pre-pass. Layer numbers still come from ClsDxfLayer, so
			/// GetArrayLayerAndColor must run first or every entity gets layer 0.
			/// </summary>
			public ClsDxfList GetDxfData2(int SwEntities,int SwZ0,ArrayList strList)
			{
				ClsDxfList DxfList = new ClsDxfList();
				int aa = -1;

				string strA = "";
				string strB = "";
				int i2 = strList.Count;
				int i = 0;
				do
				{
					// As in GetDxfData, a code-0 pair left over from the previous entity loop is
					// reused instead of being read again.
					if (aa != 0)
					{
						strA = (string)strList[i++];
						strB = (string)strList[i++];
					}
					if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
					if (strB.Equals("EOF"))
					{
						break;
					}
					if (strB.Equals("LINE")) //文字列比較を使う場合
					{
						ClsDxfLine c01 = new ClsDxfLine();
						do
						{
							strA = (string)strList[i++];
							strB = (string)strList[i++];
							aa = ClsValue.StrToInt(strA);
							c01 = (ClsDxfLine)SetDxfData(c01,strA,strB);
						} while (aa > 0);
						if (SwZ0 == 1)
						{
							c01.Sp.z = 0;
							c01.Ep.z = 0;
						}
						if (SwEntities == 1) DxfList.Add(c01);
					}
					else
					{
						if (strB.Equals("BLOCK")) //文字列比較を使う場合
						{
							// Block headers are parsed into ClsDxfBlock objects with Scale
							// applied. Their member entities follow as separate LINE, ARC and
							// other entries in this same walk.
							ClsDxfBlock c11 = new ClsDxfBlock();
							do
							{
								strA = (string)strList[i++];
								strB = (string)strList[i++];
								aa = ClsValue.StrToInt(strA);
								c11 = (ClsDxfBlock)SetDxfData(c11,strA,strB);
							} while (aa > 0);
							if (SwZ0 == 1)
							{
								c11.Sp.z = 0;
							}
							if (SwEntities == 1) DxfList.Add(c11);
						}
						else
						{
							if (strB.Equals("INSERT")) //文字列比較を使う場合
							{
								// Inserts keep their parsed values; only Sp is flattened under
								// SwZ0.
								ClsDxfInsert c12 = new ClsDxfInsert();
								do
								{
									strA = (string)strList[i++];
									strB = (string)strList[i++];
									aa = ClsValue.StrToInt(strA);
									c12 = (ClsDxfInsert)SetDxfData(c12, strA, strB);
								} while (aa > 0);
								if (SwZ0 == 1)
								{
									c12.Sp.z = 0;
								}
								if (SwEntities == 1) DxfList.Add(c12);
							}
							else
							{
								if (strB.Equals("POINT")) //文字列比較を使う場合
								{
									ClsDxfPoint c21 = new ClsDxfPoint();
									do
									{
										strA = (string)strList[i++];
										strB = (string)strList[i++];
										aa = ClsValue.StrToInt(strA);
										c21 = (ClsDxfPoint)SetDxfData(c21,strA,strB);
									} while (aa > 0);
									if (SwZ0 == 1)
									{
										c21.Sp.z = 0;
									}
									if (SwEntities == 1) DxfList.Add(c21);
								}
								else
								{
									if (strB.Equals("CIRCLE")) //文字列比較を使う場合
									{
										// Circles get coinciding start and end points from
										// SetAngle(0), as in GetDxfData.
										ClsDxfArc c31 = new ClsDxfArc();
										do
										{
											strA = (string)strList[i++];
											strB = (string)strList[i++];
											aa = ClsValue.StrToInt(strA);
											c31 = (ClsDxfArc)SetDxfData(c31,strA,strB);
										} while (aa > 0);
										c31.Sp = c31.SetAngle(0);
										c31.Ep = c31.SetAngle(0);
										if (SwZ0 == 1)
										{
											c31.Sp.z = 0;
											c31.Ep.z = 0;
											c31.Cp.z = 0;
										}
										if (SwEntities == 1) DxfList.Add(c31);
									}
									else
									{
										if (strB.Equals("ARC")) //文字列比較を使う場合
										{
											ClsDxfArc c41 = new ClsDxfArc();
											do
											{
												strA = (string)strList[i++];
												strB = (string)strList[i++];
												aa = ClsValue.StrToInt(strA);
												c41 = (ClsDxfArc)SetDxfData(c41,strA,strB);
											} while (aa > 0);
											if (SwZ0 == 1)
											{
												c41.Sp.z = 0;
												c41.Ep.z = 0;
												c41.Cp.z = 0;
											}
											if (SwEntities == 1) DxfList.Add(c41);
										}
										else
										{
											if (strB.Equals("SOLID")) //文字列比較を使う場合
											{
												ClsDxfSolid c51 = new ClsDxfSolid();
												do
												{
													strA = (string)strList[i++];
													strB = (string)strList[i++];
													aa = ClsValue.StrToInt(strA);
													c51 = (ClsDxfSolid)SetDxfData(c51,strA,strB);
												} while (aa > 0);
												if (SwZ0 == 1)
												{
													c51.Sp.z = 0;
													c51.Ep.z = 0;
													c51.Mp.z = 0;
													c51.Lp.z = 0;
												}
												if (SwEntities == 1) DxfList.Add(c51);
											}
											else
											{
												if (strB.Equals("LWPOLYLINE")) //文字列比較を使う場合
												{
													// Lightweight polylines are added without any z
													// handling.
													ClsDxfLwPolyLine c61 = new ClsDxfLwPolyLine();
													do
													{
														strA = (string)strList[i++];
														strB = (string)strList[i++];
														aa = ClsValue.StrToInt(strA);
														c61 = (ClsDxfLwPolyLine)SetDxfData(c61, strA, strB);
													} while (aa > 0);
													if (SwEntities == 1) DxfList.Add(c61);
												}
												else
												{
													if (strB.Equals("POLYLINE")) //文字列比較を使う場合
													{
														// The polyline collects its vertices with AddVertex
														// and is then added as one object, not expanded into
														// figures.
														ClsDxfPolyLine c71 = new ClsDxfPolyLine();
														do
														{
															strA = (string)strList[i++];
															strB = (string)strList[i++];
															aa = ClsValue.StrToInt(strA);
															c71 = (ClsDxfPolyLine)SetDxfData(c71, strA, strB);
														} while (aa > 0);
														do
														{
															if (aa == 0)
															{
																if (strB.Equals("VERTEX")) //文字列比較を使う場合
																{
																	ClsDxfVertex c81 = new ClsDxfVertex();
																	do
																	{
																		strA = (string)strList[i++];
																		strB = (string)strList[i++];
																		aa = ClsValue.StrToInt(strA);
																		c81 = (ClsDxfVertex)SetDxfData(c81, strA, strB);
																	} while (aa > 0);
																	c71.AddVertex(c81);
																}
															}
														} while (strB.Equals("VERTEX"));
														if (SwZ0 == 1)
														{
															c71.Sp.z = 0;
														}
														if (SwEntities == 1) DxfList.Add(c71);
													}
													else
													{
														if (strB.Equals("TEXT")) //文字列比較を使う場合
														{
															ClsDxfText c91 = new ClsDxfText();
															do
															{
																strA = (string)strList[i++];
																strB = (string)strList[i++];
																aa = ClsValue.StrToInt(strA);
																c91 = (ClsDxfText)SetDxfData(c91, strA, strB);
															} while (aa > 0);
															if (SwZ0 == 1)
															{
																c91.Sp.z = 0;
															}
															if (SwEntities == 1) DxfList.Add(c91);
														}
														else
														{
															if (strB.Equals("MTEXT")) //文字列比較を使う場合
															{
																ClsDxfMtext c101 = new ClsDxfMtext();
																do
																{
																	strA = (string)strList[i++];
																	strB = (string)strList[i++];
																	aa = ClsValue.StrToInt(strA);
																	c101 = (ClsDxfMtext)SetDxfData(c101, strA, strB);
																} while (aa > 0);
																if (SwZ0 == 1)
																{
																	c101.Sp.z = 0;
																}
																if (SwEntities == 1)
																{
																	DxfList.Add(c101);
																}
															}
															else
															{
																if (strB.Equals("DIMENSION")) //文字列比較を使う場合
																{
																	// Dimensions are added as parsed objects; no block
																	// lookup happens here.
																	ClsDxfDimension c111 = new ClsDxfDimension();
																	do
																	{
																		strA = (string)strList[i++];
																		strB = (string)strList[i++];
																		aa = ClsValue.StrToInt(strA);
																		c111 = (ClsDxfDimension)SetDxfData(c111, strA, strB);
																	} while (aa > 0);
																	if (SwEntities == 1) DxfList.Add(c111);
																}
																else
																{
																	if (strB.Equals("LEADER")) //文字列比較を使う場合
																	{
																		ClsDxfLeader c121 = new ClsDxfLeader();
																		do
																		{
																			strA = (string)strList[i++];
																			strB = (string)strList[i++];
																			aa = ClsValue.StrToInt(strA);
																			c121 = (ClsDxfLeader)SetDxfData(c121, strA, strB);
																		} while (aa > 0);
																		if (SwEntities == 1) DxfList.Add(c121);
																	}
																	else
																	{
																		if (strB.Equals("SPLINE")) //文字列比較を使う場合
																		{
																			ClsDxfSpline c131 = new ClsDxfSpline();
																			do
																			{
																				strA = (string)strList[i++];
																				strB = (string)strList[i++];
																				aa = ClsValue.StrToInt(strA);
																				c131 = (ClsDxfSpline)SetDxfData(c131, strA, strB);
																			} while (aa > 0);
																			if (SwEntities == 1 )
																			{
																				DxfList.Add(c131);
																				DxfList.Add(c131);
																			}
																		}
																		else
																		{
																			// Unrecognized entries are skipped in the same way
																			// as in GetDxfData, and the ENTITIES section header
																			// still switches adding on.
																			do
																			{
																				strA = (string)strList[i++];
																				strB = (string)strList[i++];
																				aa = ClsValue.StrToInt(strA);
																				if (aa == 2)
																				{
																					if (strB.Equals("ENTITIES")) SwEntities = 1;
																				}
																			} while (aa > 0);
																		}
																	}

																}

															}

														}

													}

												}

											}

										}

									}

								}

							}

						}

					}
				} while (i < i2);

				return DxfList;
			}

			/// <summary>
			/// Checks and cleans raw lines one at a time and returns cleaned code/value pairs. A
			/// numeric line shorter than 6 characters is taken as a group code and its next line as
			/// the value. A numeric line of 6 or more characters is logged and consumes no value.
			/// Any non-numeric line is dropped alone. Problems go to DxfError.TXT, which is then
			/// opened in Notepad.
			/// </summary>
			public ArrayList ChkDxfData(ArrayList strList)
			{
				ArrayList ErrorData = new ArrayList();
				ArrayList DxfData = new ArrayList();

				int i2 = strList.Count;
				int i = 0;
				do
				{
					// Stepping one line at a time, not one pair at a time, lets the scan drop
					// stray lines and fall back into code/value order.
					string strA = (string)strList[i++];
					ClsString c20 = new ClsString();
					bool nb = c20.IsNumber(strA);
					if (nb == true)
					{
						// The normalized code text from NumberString is what is stored in the
						// output, not the line as read.
						strA = c20.NumberString(strA);
						if (strA.Length < 6)
						{
							string strB = (string)strList[i++];
							int No = ClsValue.StrToInt(strA);
							// For coordinate codes a value with more than one dot is cut down to
							// its first two parts. The log entry holds the 1-based position of the
							// value line and the original text.
							string strC = ChkDxfDoubleStr(No, strB);
							if (strC.Equals(strB) == false)
							{
								ErrorData.Add(i.ToString() + "," + strB);
								strB = strC;
							}
							// Coordinate values beyond ±1,000,000 are only logged as warnings;
							// they stay in the output.
							if (ChkDxfDoubleStr(No) == 1)
							{
								double W = ClsValue.StrToDouble(strB);
								if (W < - 1000000 || W > 1000000)
								{
									ErrorData.Add(i.ToString() + "," + strB + ",Warning Pos");
								}
							}
							DxfData.Add(strA);
							DxfData.Add(strB);
						}
						else
						{
							// i was already advanced, so this is the 1-based position of the
							// rejected code line.
							ErrorData.Add(i.ToString() + "," + strA);
						}
					}
				} while (i < i2);
				// The error file is written and opened only if something was logged.
				if (ErrorData.Count > 0)
				{
					ClsSystem.PutStringData("DxfError.TXT",ErrorData);
					Process.Start("NotePad.EXE","DxfError.TXT");
				}
				return DxfData;
			}

			/// <summary>
			/// Codes 10–13, 20–23 and 30–33 are treated as coordinates. For any other code the
			/// value comes back unchanged.
			/// </summary>
			private string ChkDxfDoubleStr(int no, string str)
			{
				string strB = str;
				int aa = 0;
				switch (no)
				{
					case 10:
					case 11:
					case 12:
					case 13:
					case 20:
					case 21:
					case 22:
					case 23:
					case 30:
					case 31:
					case 32:
					case 33:
						aa = 1;
						break;
				}
				if (aa == 1)
				{
					// For example, "12.5.3" splits into "12", "5", "3" and becomes "12.5". A value
					// with no dot or with one dot comes back as it was.
					string[] strArry = str.Split(new char[]{'.'});
					if (strArry.Length > 1)
					{
						strB = strArry[0] + "." + strArry[1];
					}
				}

				return strB;
			}

			/// <summary>
			/// Returns 1 for the same coordinate codes and 0 for all others, so ChkDxfData
			/// range-checks only coordinates.
			/// </summary>
			private int ChkDxfDoubleStr(int no)
			{
				int aa = 0;
				switch (no)
				{
					case 10:
					case 11:
					case 12:
					case 13:
					case 20:
					case 21:
					case 22:
					case 23:
					case 30:
					case 31:
					case 32:
					case 33:
						aa = 1;
						break;
				}
				return aa;
			}

			/// <summary>
			/// Pre-pass over the whole data that gathers every DIMENSION entity and reads $DIMEXE,
			/// $DIMEXO, $DIMASZ and $DIMTXT from the header. Each variable is taken only when the
			/// pair right after its name has code 40. For example, ("9","$DIMASZ") followed by
			/// ("40","2.5") sets DimAsz to 2.5.
			/// </summary>
			private ClsDxfList CheckDimensionData(ArrayList strList)
			{
				ClsDxfList DxfList = new ClsDxfList();
				int aa = - 1;

				string strA = "";
				string strB = "";
				int i2 = strList.Count;
				int i = 0;
				do
				{
					// Unlike the main walks, this loop always reads a fresh pair. The pair that
					// ends a run of dimensions is therefore passed over, which does no harm
					// because only dimensions and header variables are wanted here.
					strA = (string)strList[i++];
					strB = (string)strList[i++];
					if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
					if (strB.Equals("EOF"))
					{
						break;
					}
					if (aa == 0)
					{
						// A while loop is used so that back-to-back DIMENSION entities are all
						// read: each parse leaves the next code-0 value in strB for this test.
						while (strB.Equals("DIMENSION")) //文字列比較を使う場合
						{
							ClsDxfDimension c01 = new ClsDxfDimension();
							do
							{
								strA = (string)strList[i++];
								strB = (string)strList[i++];
								aa = ClsValue.StrToInt(strA);
								c01 = (ClsDxfDimension)SetDxfData(c01,strA,strB);
							} while (aa > 0);

							DxfList.Add(c01);
						}
					}

					// Header variable names arrive with code 9, and the value sits in the next
					// pair.
					if (aa == 9)
					{
						if (strB.Equals("$DIMEXE")) //文字列比較を使う場合
						{
							strA = (string)strList[i++];
							strB = (string)strList[i++];
							if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
							if (aa == 40)
							{
								DimExe = ClsValue.StrToDouble(strB);
							}
						}
						else
						{
							if (strB.Equals("$DIMEXO")) //文字列比較を使う場合
							{
								strA = (string)strList[i++];
								strB = (string)strList[i++];
								if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
								if (aa == 40)
								{
									DimExo = ClsValue.StrToDouble(strB);
								}
							}
							else
							{
								if (strB.Equals("$DIMASZ")) //文字列比較を使う場合
								{
									strA = (string)strList[i++];
									strB = (string)strList[i++];
									if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
									if (aa == 40)
									{
										DimAsz = ClsValue.StrToDouble(strB);
									}
								}
								else
								{
									if (strB.Equals("$DIMTXT")) //文字列比較を使う場合
									{
										strA = (string)strList[i++];
										strB = (string)strList[i++];
										if (string.ReferenceEquals(strA, null) == true) aa = 0; else aa = ClsValue.StrToInt(strA);
										if (aa == 40)
										{
											DimTxt = ClsValue.StrToDouble(strB);
										}

									}

								}

							}

						}

					}
				} while (i < i2);

				// The collected dimensions become DimsnList in GetDxfData, which adds their data
				// strings to the Tmp.TXT listing.
				return DxfList;
			}

			/// <summary>
			/// Lists where the entity and table keywords appear. It checks the value at each odd
			/// index whatever its code and records "NAME,index", with the value line's 0-based
			/// index. For example, ["0","SECTION","2","ENTITIES","0","LINE"] gives "LINE,5". The
			/// list is written to DXF.CHK and opened in Notepad.
			/// </summary>
			public ArrayList GetFigDataList(ArrayList strList)
			{
				ArrayList strOut = new ArrayList();

				int i2 = strList.Count;
				// Pairs are assumed to start at index 0; with an odd count the last read at j
				// would fall outside the list.
				for (int i = 0; i < i2; i += 2)
				{
					int j = i + 1;
					string strA = (string)strList[i];
					string strB = (string)strList[j];
					if (strB.Equals("LINE")) //文字列比較を使う場合
					{
						string an = "LINE," + j.ToString();
						strOut.Add(an);
					}
					else
					{
						if (strB.Equals("MTEXT")) //文字列比較を使う場合
						{
							string an = "MTEXT," + j.ToString();
							strOut.Add(an);
						}
						else
						{
							if (strB.Equals("TEXT")) //文字列比較を使う場合
							{
								string an = "TEXT," + j.ToString();
								strOut.Add(an);
							}
							else
							{
								if (strB.Equals("CIRCLE")) //文字列比較を使う場合
								{
									string an = "CIRCLE," + j.ToString();
									strOut.Add(an);
								}
								else
								{
									if (strB.Equals("ARC")) //文字列比較を使う場合
									{
										string an = "ARC," + j.ToString();
										strOut.Add(an);
									}
									else
									{
										if (strB.Equals("POINT")) //文字列比較を使う場合
										{
											string an = "POINT," + j.ToString();
											strOut.Add(an);
										}
										else
										{
											if (strB.Equals("BLOCK")) //文字列比較を使う場合
											{
												string an = "BLOCK," + j.ToString();
												strOut.Add(an);
											}
											else
											{
												if (strB.Equals("BLOCK_RECORD")) //文字列比較を使う場合
												{
													string an = "BLOCK_RECORD," + j.ToString();
													strOut.Add(an);
												}
												else
												{
													if (strB.Equals("INSERT")) //文字列比較を使う場合
													{
														string an = "INSERT," + j.ToString();
														strOut.Add(an);
													}
													else
													{
														if (strB.Equals("LEADER")) //文字列比較を使う場合
														{
															string an = "LEADER," + j.ToString(); ;
															strOut.Add(an);
														}
														else
														{
															if (strB.Equals("VERTEX")) //文字列比較を使う場合
															{
																string an = "VERTEX," + j.ToString();
																strOut.Add(an);
															}
															else
															{
																if (strB.Equals("DIMENSION")) //文字列比較を使う場合
																{
																	string an = "DIMENSION," + j.ToString();
																	strOut.Add(an);
																}

															}

														}

													}

												}

											}

										}

									}

								}

							}

						}

					}
				}
				// The file is written and opened in Notepad every time, even when no keyword
				// matched.
				ClsSystem.PutStringData("DXF.CHK", strOut);
				Process.Start("NotePad.EXE", "DXF.CHK");
				return strOut;
			}

			/// <summary>
			/// Builds the fixed start of an output file: a HEADER section, TABLES with an extended
			/// set of line types, a text style and nine layers, and an empty BLOCKS section. Group
			/// codes are right-aligned to three characters, as in "  0" and " 10". The list ends
			/// after the BLOCKS ENDSEC, so DxfSetEntity, the entities and DxfSetEndSec can follow
			/// it.
			/// </summary>
			public ArrayList DxfHeader2()
			{
				ArrayList strData = new ArrayList();
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				strData.Add("HEADER");
				strData.Add("  9");
				// $ACADVER AC1009 marks the file as AutoCAD Release 12 format.
				strData.Add("$ACADVER");
				strData.Add("  1");
				strData.Add("AC1009");
				strData.Add("  9");
				strData.Add("$INSBASE");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add(" 30");
				strData.Add("0");
				strData.Add("  9");
				// Extents and limits both span 0 to 8910 in x and 0 to 6300 in y.
				strData.Add("$EXTMIN");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add("  9");
				strData.Add("$EXTMAX");
				strData.Add(" 10");
				strData.Add("8910");
				strData.Add(" 20");
				strData.Add("6300");
				strData.Add("  9");
				strData.Add("$LIMMIN");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add("  9");
				strData.Add("$LIMMAX");
				strData.Add(" 10");
				strData.Add("8910");
				strData.Add(" 20");
				strData.Add("6300");
				strData.Add("  9");
				// $LTSCALE is set to 30, scaling every dash pattern defined below.
				strData.Add("$LTSCALE");
				strData.Add(" 40");
				strData.Add("30");
				strData.Add("  0");
				strData.Add("ENDSEC");
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				strData.Add("TABLES");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				strData.Add("LTYPE");
				strData.Add(" 70");
				strData.Add("     9");
				// Each LTYPE entry gives the name (2), flags (70), description (3), alignment
				// (72), number of dash items (73), total pattern length (40) and one code 49 per
				// dash, with negative values as gaps.
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("CONTINUOUS");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("実線");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     0");
				strData.Add(" 40");
				strData.Add("0.0");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// DASHED1's items 1.25 and -1.25 add up to the 2.5 pattern length in absolute
				// value.
				strData.Add("DASHED1");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--  --  --  --  --  --  --  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("DASHED2");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----    ----    ----    ----    ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("5.0");
				strData.Add(" 49");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// DASHED3's dash 3.75 and gap 1.25 add up to its 5.0 length.
				strData.Add("DASHED3");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("------  ------  ------  ------  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("5.0");
				strData.Add(" 49");
				strData.Add("3.75");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// CENTER1: 6.25 + 1.25 + 1.25 + 1.25 = 10.0, the total given in code 40.
				strData.Add("CENTER1");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----- - ----- - ----- - ----- - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("6.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("CENTER2");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----------  --  ----------  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("12.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("PHANTOM1");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--- - - --- - - --- - - --- - - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("3.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("PHANTOM2");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--------  -  -  --------  -  -  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// DOT: 0.625 + 1.875 = 2.5.
				strData.Add("DOT");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("-   -   -   -   -   -   -   -   ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("0.625");
				strData.Add(" 49");
				strData.Add("-1.875");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// DUMMY has no dash items (73 is 0) and a zero length, like CONTINUOUS.
				strData.Add("DUMMY");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("ダミー");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     0");
				strData.Add(" 40");
				strData.Add("0.0");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("RAND1");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----- - ----- - ----- - ----- - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("6.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("RAND2");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----------  --  ----------  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("12.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("RAND3");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--- - - --- - - --- - - --- - - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("3.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("RAND4");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--------  -  -  --------  -  -  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("RAND5");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----- - ----- - ----- - ----- - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("6.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("LONG1");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----------  --  ----------  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("12.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("LONG2");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--- - - --- - - --- - - --- - - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("3.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("LONG3");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--------  -  -  --------  -  -  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("LONG4");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----- - ----- - ----- - ----- - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("6.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("LONG5");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----------  --  ----------  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("20.0");
				strData.Add(" 49");
				strData.Add("12.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add(" 49");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("-2.5");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				// The STANDARD text style uses the txt font with bigfont.shx as its big font and
				// width factor 1.0. A fixed height of 0.0 (code 40) lets each text entity set its
				// own height.
				strData.Add("STYLE");
				strData.Add("  5");
				strData.Add("3");
				strData.Add("100");
				strData.Add("AcDbSymbolTable");
				strData.Add(" 70");
				strData.Add("     1");
				strData.Add("  0");
				strData.Add("STYLE");
				strData.Add("  5");
				strData.Add("10");
				strData.Add("100");
				strData.Add("AcDbSymbolTableRecord");
				strData.Add("100");
				strData.Add("AcDbTextStyleTableRecord");
				strData.Add("  2");
				strData.Add("STANDARD");
				strData.Add(" 70");
				strData.Add("     0");
				strData.Add(" 40");
				strData.Add("0.0");
				strData.Add(" 41");
				strData.Add("1.0");
				strData.Add(" 50");
				strData.Add("0.0");
				strData.Add(" 71");
				strData.Add("     0");
				strData.Add(" 42");
				strData.Add("0.2");
				strData.Add("  3");
				strData.Add("txt");
				strData.Add("  4");
				strData.Add("bigfont.shx");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				// Each layer uses flags 64, color 7 and line type CONTINUOUS; only the names
				// differ.
				strData.Add("LAYER");
				strData.Add(" 70");
				strData.Add("    4");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-0__0");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-1__1");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-2__2");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-3__3");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-4__4");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-5__5");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-6__6");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-7__7");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				// ADD_LINE is a separate layer next to the numbered _0-n__n ones.
				strData.Add("ADD_LINE");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("ENDSEC");
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				// BLOCKS is written empty; blocks are not emitted by this builder.
				strData.Add("BLOCKS");
				strData.Add("  0");
				strData.Add("ENDSEC");

				return strData;
			}

			/// <summary>
			/// Same structure as DxfHeader2, but with five line types whose names (CONTINUOUS,
			/// DASHED, CENTER, PHANTOM, HIDDEN) match keys in DxfLT, and sixteen numbered layers
			/// _0-0__0 to _0-15__15 with no ADD_LINE.
			/// </summary>
			public ArrayList DxfHeader()
			{
				ArrayList strData = new ArrayList();
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				strData.Add("HEADER");
				strData.Add("  9");
				strData.Add("$ACADVER");
				strData.Add("  1");
				strData.Add("AC1009");
				strData.Add("  9");
				strData.Add("$INSBASE");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add(" 30");
				strData.Add("0");
				strData.Add("  9");
				strData.Add("$EXTMIN");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add("  9");
				strData.Add("$EXTMAX");
				strData.Add(" 10");
				strData.Add("8910");
				strData.Add(" 20");
				strData.Add("6300");
				strData.Add("  9");
				strData.Add("$LIMMIN");
				strData.Add(" 10");
				strData.Add("0");
				strData.Add(" 20");
				strData.Add("0");
				strData.Add("  9");
				strData.Add("$LIMMAX");
				strData.Add(" 10");
				strData.Add("8910");
				strData.Add(" 20");
				strData.Add("6300");
				strData.Add("  9");
				strData.Add("$LTSCALE");
				strData.Add(" 40");
				strData.Add("30");
				strData.Add("  0");
				strData.Add("ENDSEC");
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				strData.Add("TABLES");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				strData.Add("LTYPE");
				strData.Add(" 70");
				strData.Add("5");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				strData.Add("CONTINUOUS");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("実線");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     0");
				strData.Add(" 40");
				strData.Add("0.0");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// DASHED: 1.25 + 1.25 = 2.5.
				strData.Add("DASHED");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--  --  --  --  --  --  --  --  ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// CENTER: 6.25 + 1.25 + 1.25 + 1.25 = 10.0.
				strData.Add("CENTER");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("----- - ----- - ----- - ----- - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     4");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("6.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// PHANTOM: 3.75 + 5 × 1.25 = 10.0.
				strData.Add("PHANTOM");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("--- - - --- - - --- - - --- - - ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     6");
				strData.Add(" 40");
				strData.Add("10.0");
				strData.Add(" 49");
				strData.Add("3.75");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add(" 49");
				strData.Add("1.25");
				strData.Add(" 49");
				strData.Add("-1.25");
				strData.Add("  0");
				strData.Add("LTYPE");
				strData.Add("  2");
				// HIDDEN reuses the short dot pattern: 0.625 + 1.875 = 2.5.
				strData.Add("HIDDEN");
				strData.Add(" 70");
				strData.Add("    64");
				strData.Add("  3");
				strData.Add("-   -   -   -   -   -   -   -   ");
				strData.Add(" 72");
				strData.Add("    65");
				strData.Add(" 73");
				strData.Add("     2");
				strData.Add(" 40");
				strData.Add("2.5");
				strData.Add(" 49");
				strData.Add("0.625");
				strData.Add(" 49");
				strData.Add("-1.875");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				strData.Add("STYLE");
				strData.Add("  5");
				strData.Add("3");
				strData.Add("100");
				strData.Add("AcDbSymbolTable");
				strData.Add(" 70");
				strData.Add("     1");
				strData.Add("  0");
				strData.Add("STYLE");
				strData.Add("  5");
				strData.Add("10");
				strData.Add("100");
				strData.Add("AcDbSymbolTableRecord");
				strData.Add("100");
				strData.Add("AcDbTextStyleTableRecord");
				strData.Add("  2");
				strData.Add("STANDARD");
				strData.Add(" 70");
				strData.Add("     0");
				strData.Add(" 40");
				strData.Add("0.0");
				strData.Add(" 41");
				strData.Add("1.0");
				strData.Add(" 50");
				strData.Add("0.0");
				strData.Add(" 71");
				strData.Add("     0");
				strData.Add(" 42");
				strData.Add("0.2");
				strData.Add("  3");
				strData.Add("txt");
				strData.Add("  4");
				strData.Add("bigfont.shx");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("TABLE");
				strData.Add("  2");
				strData.Add("LAYER");
				strData.Add(" 70");
				strData.Add("   16");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-0__0");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-1__1");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-2__2");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-3__3");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-4__4");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-5__5");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-6__6");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-7__7");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-8__8");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-9__9");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-10__10");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-11__11");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-12__12");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-13__13");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-14__14");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("LAYER");
				strData.Add("  2");
				strData.Add("_0-15__15");
				strData.Add(" 70");
				strData.Add("   64");
				strData.Add(" 62");
				strData.Add("    7");
				strData.Add("  6");
				strData.Add("CONTINUOUS");
				strData.Add("  0");
				strData.Add("ENDTAB");
				strData.Add("  0");
				strData.Add("ENDSEC");
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				// An empty BLOCKS section closes the header output, as in DxfHeader2.
				strData.Add("BLOCKS");
				strData.Add("  0");
				strData.Add("ENDSEC");
				return strData;
			}

			/// <summary>
			/// Writes the layer list from the last GetArrayLayerAndColor run to Layer.Txt and opens
			/// it in Notepad. The line index of each name is the layer number that entities were
			/// given.
			/// </summary>
			public void ClsDxfLayerOut()
			{
				ClsSystem.PutStringData("Layer.Txt", ClsDxfLayer);
				Process.Start("NotePad.exe", "Layer.Txt");
			}

			/// <summary>
			/// Writes the distinct color strings from the last GetArrayLayerAndColor run to
			/// Color.Txt and opens it in Notepad.
			/// </summary>
			public void ClsDxfColorOut()
			{
				ClsSystem.PutStringData("Color.Txt", ClsDxfColor);
				Process.Start("NotePad.exe", "Color.Txt");
			}

			/// <summary>
			/// Opens the ENTITIES section. Entity lines go after it, and DxfSetEndSec closes it.
			/// </summary>
			public ArrayList DxfSetEntity()
			{
				ArrayList strData = new ArrayList();
				strData.Add("  0");
				strData.Add("SECTION");
				strData.Add("  2");
				strData.Add("ENTITIES");
				return strData;
			}

			/// <summary>
			/// Closes the open section and adds the EOF marker, so nothing should be appended after
			/// these lines.
			/// </summary>
			public ArrayList DxfSetEndSec()
			{
				ArrayList strData = new ArrayList();
				strData.Add("  0");
				strData.Add("ENDSEC");
				strData.Add("  0");
				strData.Add("EOF");
				return strData;
			}
		}
	}
}
