/*
 * Builds a lightweight polyline from DXF group codes and turns it into line and arc figures.
 * DxfSet fills VertexArray with ClsXYZL points whose l holds the bulge converted to an included
 * angle. GetVectorFig then walks neighbouring vertices, and VertexSub makes a line when that angle
 * is zero and an arc otherwise.
 */
using System;
using System.Collections;
using TalvaTia.SYS;

using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.DXF
{
	public class ClsDxfLwPolyLine : ClsFig
	{
		public int xc = 0;
		public int yc = 0;
		public int zc = 0;
		public int vs = 0;
		
		public ArrayList VertexArray = new ArrayList(0);
		
		public ClsDxfLwPolyLine()
		{
			Init();
		}
		public void Init() {
			Em.Init();
			xc = 0;
			yc = 0;
			zc = 0;
			VertexArray.Clear();			
		}
		/// <summary>
		/// Init clears VertexArray before copying, but the source's vertex objects themselves are
		/// added, so both polylines then share them.
		/// </summary>
		public void Set(ClsDxfLwPolyLine obj) {
			Init();
			Em.Set(obj.Em);
			
			xc = obj.xc;
			yc = obj.yc;
			zc = obj.zc;
			vs = obj.vs;
			foreach(ClsXYZ xyz in obj.VertexArray) {
				VertexArray.Add(xyz);
			}
			
		}

		public void DxfSet(int no,string str) {
			int ff = 0;
			switch(no) {
				case  5:
				case 100:
				case 330:
				case 1000:
				case 1001:
				case 1002:
				case 1005: break;
				default: ff = 1; break;
			}
			if(ff > 0) {
				double dat = ClsValue.StrToDouble(str);
				ClsXYZL xyz = new ClsXYZL();
				switch(no) {
					case   5: break;  
					case  10:
						// x, y and z each keep their own counter, and a coordinate arriving for an
						// index past the end adds a new vertex. So the codes 10, 20, 10, 20 give
						// two vertices.
						if(VertexArray.Count <= xc) VertexArray.Add(new ClsXYZL());
						xyz = (ClsXYZL)VertexArray[xc];
						xyz.x = dat;
						xc++;
						break;
					case  20:
						if(VertexArray.Count <= yc) VertexArray.Add(new ClsXYZL());
						xyz = (ClsXYZL)VertexArray[yc];
						xyz.y = dat;
						yc++;
						break;
					case  30:
						if(VertexArray.Count <= zc) VertexArray.Add(new ClsXYZL());
						xyz = (ClsXYZL)VertexArray[zc];
						xyz.z = dat;
						zc++;
						break;
					// Only vs with bit 1 set adds the closing segment in GetVectorFig.
					case  70: vs = (int)dat; break;
					case  42:
						// A bulge belongs to the vertex whose x was read last, so code 42 must
						// follow at least one code 10, otherwise xc-1 is -1 and the index throws.
						// The stored value is four times aTan3 of the bulge and 1.0, which
						// VertexSub uses as the included angle in radians.
						xyz = (ClsXYZL)VertexArray[xc-1];
						xyz.l = 4.0 * ClsXYZ.aTan3(dat, 1.0);
						break;
					default: break;
				}
			}
		}
		/// <summary>
		/// n vertices give n-1 segments, plus a closing segment from the last vertex to the first
		/// when bit 1 of vs is set. In that case an empty vertex list throws at index 0.
		/// </summary>
		public ClsFigList GetVectorFig() {
			ClsFigList fList = new ClsFigList();
			
			for(int i=0; i< VertexArray.Count -1; i++) {
				
				ClsXYZL pA = new ClsXYZL();
				ClsXYZL pB = new ClsXYZL();
				
				pA = (ClsXYZL)VertexArray[i];

				pB = (ClsXYZL)VertexArray[i+1];
				

				fList.Add( VertexSub(pA,pB));
			}
			
			
			if((vs & 1) == 1) {
				ClsXYZL pA = new ClsXYZL();
				ClsXYZL pB = new ClsXYZL();
				
				int j =VertexArray.Count -1;
				
				pA = (ClsXYZL)VertexArray[0];
				pB = (ClsXYZL)VertexArray[j];
				
				// The last vertex is passed first, so its bulge shapes the closing segment.
				fList.Add( VertexSub(pB,pA) );
			}
			
			return fList;
		}
		public object VertexSub(ClsXYZL pA,ClsXYZL pB) {
			object obj =new object();
			if(pA.l == 0) {
				ClsLine oLine = new ClsLine();
				// The polyline's own Em gets the line type before it is copied, and stays changed
				// after the call.
				Em.FigType = SET.ClsElmType.Fig_LINE;
				
				oLine.Em.Set(Em);
				oLine.Sp.Set(pA.getXYZ());
				oLine.Ep.Set(pB.getXYZ());
				obj = oLine;

			}
			else {
				// The radius is half the chord over the sine of half the angle. For a chord of 2
				// and an angle of π, l = 1 / sin(π/2) = 1, and Th equals pA.aTan3(pB) itself, so
				// the centre lies 1 along the chord, at its midpoint.
				double l = pA.Distance2D(pB);
				
				l = 0.5 * l / Math.Sin( 0.5 * pA.l);
				
				double Th = pA.aTan3(pB);
				Th += 0.5 * (Math.PI - pA.l);
				
				ClsXYZ Cp = new ClsXYZ(pA);
				ClsXYZ Sp = new ClsXYZ(pA);
				ClsXYZ Ep = new ClsXYZ(pB);
				
				Cp.x = Sp.x + l * Math.Cos(Th);
				Cp.y = Sp.y + l * Math.Sin(Th);
				// A negative angle makes l negative, which already put the centre on the other
				// side. l is then made positive and the start and end are swapped.
				if(l < 0) {
					l = -l;
					Sp.Set(pB);
					Ep.Set(pA);
				}

				ClsArc oArc = new ClsArc(Em, Cp, l, Sp, Ep);
				
				if(pA.l > 0) {
					oArc.Sp = Sp;
					oArc.Ep = Ep;
				}
				else {
					oArc.Sp = Sp;
					oArc.Ep = Ep;
				}
				obj = oArc;
			}
			return obj;
		}
		public void AddVertex(ClsXYZL obj) {
			VertexArray.Add(obj);
		}
		public void Affine(ClsAffine dat ){//2013/12/9
			int c = this.VertexArray.Count;
			for(int i=0;i<c;i++) {
				ClsXYZ xyz = (ClsXYZ)this.VertexArray[i];
				xyz = xyz.Affine(dat);
			}
		}
		
	}
}
