/*
 * Holds parsed DXF entities in an untyped list and converts, copies, transforms or groups them.
 * Every method picks a branch by comparing an entry's exact runtime type name with a fixed string.
 * As a result, a subclass such as ClsDxfMtext matches only its own branch, never that of
 * ClsDxfText, and entries whose type has no branch are passed over. GetVectorFig turns entries
 * into figures, GetDXfList places an insert's entities, Set appends copies, GetBlockData gathers
 * entries into a block, and GetDimensionData lists dimensions by position.
 */
using System;
using System.Collections;
using TalvaTia.SYS;
using TalvaTia.DXF;
using TalvaTia.FigList;

namespace TalvaTia.DXF
{
	public class ClsDxfList : ArrayList
	{
		public void Init() {
			Clear(); //*****2014/1/18
		}
		/// <summary>
		/// Builds figures in list order. Points, lines, arcs, texts and mtexts add one figure each,
		/// while polylines, solids and splines add all the figures they expand into through
		/// AddList.
		/// </summary>
		public ClsFigList GetVectorFig() {
			ClsFigList fList = new ClsFigList();
			
			foreach(Object f in this) {
				if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPoint") {
					ClsDxfPoint point = (ClsDxfPoint)f;
					fList.Add(point.GetPoint());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLine") {
					ClsDxfLine Line = (ClsDxfLine)f;
					fList.Add(Line.GetLine());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfArc") {
					ClsDxfArc Arc = (ClsDxfArc)f;
					fList.Add(Arc.GetArc());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLwPolyLine") {
					ClsDxfLwPolyLine LwPoly = (ClsDxfLwPolyLine)f;
					fList.AddList(LwPoly.GetVectorFig());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPolyLine") {
					ClsDxfPolyLine Poly = (ClsDxfPolyLine)f;
					fList.AddList(Poly.Add());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSolid") {
					ClsDxfSolid Sol = (ClsDxfSolid)f;
					fList.AddList(Sol.GetSolid());
				}

				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSpline") {
					ClsDxfSpline Sp = (ClsDxfSpline)f;
					fList.AddList(Sp.GetVectorFigA(0));
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfText") {
					ClsDxfText Sp = (ClsDxfText)f;
					fList.Add(Sp.GetText());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfMtext") {
					ClsDxfMtext Sp = (ClsDxfMtext)f;
					fList.Add(Sp.GetText());
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfVertex") {
					ClsDxfVertex Sp = (ClsDxfVertex)f;
				}
				
			}
			return fList;
		}
		/// <summary>
		/// Each entity's own Affine is called and that same object is added, not a copy, so
		/// whatever Affine changes also shows in this list. For example, a point's Sp is replaced
		/// by the transformed one.
		/// </summary>
		public ClsDxfList GetDXfList(ClsDxfInsert dDat) { //2013/12/9
			
			ClsAffine affine = new ClsAffine();
			affine.Init();
			
			// Angl is in degrees and is converted to radians, e.g. 90 becomes π/2 ≈ 1.5708.
			affine.SetRotateZ(dDat.Angl *Math.PI / 180);
			affine.SetScale(dDat.SclX,dDat.SclY,dDat.SclZ);
			affine.SetPararell(dDat.Sp);
			ClsDxfList newList = new ClsDxfList();
			foreach(Object f in this) {
				if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPoint") {
					ClsDxfPoint point = (ClsDxfPoint)f;
					point.Affine(affine);
					newList.Add(point);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLine") {
					ClsDxfLine Line = (ClsDxfLine)f;
					Line.Affine(affine);
					newList.Add(Line);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfArc") {
					ClsDxfArc Arc = (ClsDxfArc)f;
					Arc.Affine(affine);
					newList.Add(Arc);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLwPolyLine") {
					ClsDxfLwPolyLine LwPoly = (ClsDxfLwPolyLine)f;
					LwPoly.Affine(affine);
					newList.Add(LwPoly);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPolyLine") {
					ClsDxfPolyLine Poly = (ClsDxfPolyLine)f;
					@Poly.Affine(affine);
					newList.Add(Poly);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSolid") {
					ClsDxfSolid Sol = (ClsDxfSolid)f;
					@Sol.Affine(affine);
					newList.Add(Sol);
				}

				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSpline") {
					ClsDxfSpline Spl = (ClsDxfSpline)f;
					@Spl.Affine(affine);
					newList.Add(Spl);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfText") {
					ClsDxfText Txt = (ClsDxfText)f;
					@Txt.Affine(affine);
					newList.Add(Txt);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfMtext") {
					ClsDxfMtext Mtext = (ClsDxfMtext)f;
					@Mtext.Affine(affine);
					newList.Add(Mtext);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfVertex") {
					ClsDxfVertex Vertex = (ClsDxfVertex)f;
					Vertex.Affine(affine);
				}
				
				
			}
			return newList;
		}
		/// <summary>
		/// Appends the same objects in dList's order, whereas Set appends copies.
		/// </summary>
		public void AddList(ClsDxfList dList) { //2013/12/9
			foreach(Object o in dList) {
				Add(o);
			}
		}
		/// <summary>
		/// Appends a fresh copy of each recognised entry, made through that type's own Set, after
		/// whatever this list already holds; call Init first to replace the contents. How deep a
		/// copy goes depends on that type's Set: ClsDxfLwPolyLine.Set reuses the source's vertex
		/// objects. Dimension entries are skipped.
		/// </summary>
		public void Set(ClsDxfList dList) { //2013/12/9
			foreach(Object f in dList) {
				if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPoint") {
					ClsDxfPoint point = (ClsDxfPoint)f;
					ClsDxfPoint newPoint = new ClsDxfPoint();
					newPoint.Set(point);
					Add(newPoint);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLine") {
					ClsDxfLine Line = (ClsDxfLine)f;
					ClsDxfLine newLine = new ClsDxfLine();
					newLine.Set(Line);
					Add(newLine);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfArc") {
					ClsDxfArc Arc = (ClsDxfArc)f;
					ClsDxfArc newArc = new ClsDxfArc();
					newArc.Set(Arc);
					Add(newArc);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfLwPolyLine") {
					ClsDxfLwPolyLine LwPoly = (ClsDxfLwPolyLine)f;
					ClsDxfLwPolyLine newLwPoly = new ClsDxfLwPolyLine();
					newLwPoly.Set(LwPoly);
					Add(newLwPoly);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfPolyLine") {
					ClsDxfPolyLine Poly = (ClsDxfPolyLine)f;
					ClsDxfPolyLine newPoly = new ClsDxfPolyLine();
					newPoly.Set(Poly);
					Add(newPoly);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSolid") {
					ClsDxfSolid Sol = (ClsDxfSolid)f;
					ClsDxfSolid newSol = new ClsDxfSolid();
					newSol.Set(Sol);
					Add(newSol);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfSpline") {
					ClsDxfSpline Spl = (ClsDxfSpline)f;
					ClsDxfSpline newSpl = new ClsDxfSpline();
					newSpl.Set(Spl);
					Add(newSpl);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfText") {
					ClsDxfText Txt = (ClsDxfText)f;
					ClsDxfText newTxt = new ClsDxfText();
					newTxt.Set(Txt);
					Add(newTxt);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfMtext") {
					ClsDxfMtext Mtext = (ClsDxfMtext)f;
					ClsDxfMtext newMtext = new ClsDxfMtext();
					newMtext.Set(Mtext);
					Add(newMtext);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfVertex") {
					ClsDxfVertex Vertex = (ClsDxfVertex)f;
					ClsDxfVertex newVertex = new ClsDxfVertex();
					newVertex.Set(Vertex);
					Add(newVertex);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfInsert") {
					ClsDxfInsert Ins = (ClsDxfInsert)f;
					ClsDxfInsert newIns = new ClsDxfInsert();
					newIns.Set(Ins);
					Add(newIns);
				}
				else if(f.GetType().ToString() == "TalvaTia.DXF.ClsDxfBlock") {
					ClsDxfBlock Block = (ClsDxfBlock)f;
					ClsDxfBlock newBlock = new ClsDxfBlock();
					newBlock.Set(Block);
					Add(newBlock);
				}
			}
		}

		/// <summary>
		/// Each ClsDxfBlock entry is passed to dBlock.Set in turn, and every other entry is
		/// appended to dBlock.dList as the same object, in list order.
		/// </summary>
		public ClsDxfBlock GetBlockData() { //2013/12/9
			ClsDxfBlock dBlock = new ClsDxfBlock();
			foreach(Object dObj in this) {
				if(dObj.GetType().ToString() == "TalvaTia.DXF.ClsDxfBlock") {
					ClsDxfBlock tDat = (ClsDxfBlock)dObj;
					
					dBlock.Set(tDat);
					
				}
				else {
					dBlock.dList.Add(dObj);
				}
			}
			return dBlock;
			
		}
		
		/// <summary>
		/// Returns one string per dimension entry in the form "Dimension
		/// ,&lt;Name&gt;,&lt;index&gt;", where index is the entry's position in this list. For
		/// example, a dimension named D1 at position 3 gives "Dimension ,D1,3". A caller can fetch
		/// the entry back with this[index] while the list is unchanged.
		/// </summary>
		public ArrayList GetDimensionData() { //2013/12/9
			ArrayList strList = new ArrayList();
			
			int fCnt = this.Count;
            for (int i = 0; i < fCnt; i++)
            {
				Object dObj = this[i];
				if(dObj.GetType().ToString() == "TalvaTia.DXF.ClsDxfDimension") {
					ClsDxfDimension DimName = (ClsDxfDimension)dObj;
					string AA = "Dimension ," + DimName.Name+"," +  i.ToString();
					strList.Add(AA);
				}
			}
			return strList;
		}

	}
}
