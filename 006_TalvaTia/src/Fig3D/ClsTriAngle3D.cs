/*
 * Stores 3D triangles as three vertices Pa, Pb, Pc with a colour code and supplies their geometry.
 * The text forms are a "TriAngle," line (Save/Load) and an element-header line (Save2/Load2), and
 * a BinaryWriter form writes the header and vertices. GetNormalVector underlies Distance,
 * GetCrossPoint and GetContactPos. GetPosZ and GetPosZ2 cut the three edges at a height, the Line
 * methods turn those cuts into a segment, and SetPosZLine stores it in Line for GetOffR and
 * GetLineData, with GetOffR also reading pT. ClsTriAngle3D2 keeps only the vertices, the colour
 * and the first text format.
 */
namespace TalvaTia.Fig3D {
    using System.Windows.Forms;
    using System;
    using System.IO;
    using TalvaTia.SET;
    using TalvaTia.Fig;
    using TalvaTia.SYS;

    // ClsTriAngle3D
    public class ClsTriAngle3D {
        /// <summary>
        /// Element header, filled from Col at save time and parsed by Load2; Set(ClsSetData) writes
        /// its attributes.
        /// </summary>
        public ClsElm Em = new ClsElm();
        public ClsXYZ Pa = new ClsXYZ();
        public ClsXYZ Pb = new ClsXYZ();
        public ClsXYZ Pc = new ClsXYZ();
        public int Col = 9;
        public bool SwCrtOn = true;
        /// <summary>
        /// Segment from the last SetPosZLine, read by GetOffR and GetLineData.
        /// </summary>
        public ClsLine Line = new ClsLine();
        /// <summary>
        /// Distance from pT to Line, filled by GetOffR.
        /// </summary>
        public double OffR = 0.0;
        public ClsXYZ pT = new ClsXYZ();
        public ClsLine OfLine = new ClsLine();

        // コンストラクタ
        public ClsTriAngle3D() {

        }

        // Save
        public String Save() {

            // Layout: TriAngle,<Col>,<Pa>,<Pb>,<Pc>; Load reads Col back from comma field 1.
            String str = "TriAngle," + Col.ToString() + ",";
            str += this.Pa.toString() + ",";
            str += this.Pb.toString() + ",";
            str += this.Pc.toString();
            return str;
        }
        public String Save2() {
            this.Em.Init();
            // Fig_TRIANGLE is the figure type written for triangles in both the element-header text form
            // and the binary form.
            this.Em.FigType = ClsElmType.Fig_TRIANGLE;
            this.Em.FigColor = this.Col;
            String str = Em.Save() + ",";
            str += this.Pa.toString() + ",";
            str += this.Pb.toString() + ",";
            str += this.Pc.toString();
            return str;
        }

        // Save
        public void Save( BinaryWriter obj ) {
            Em.Init();
            Em.FigType = ClsElmType.Fig_TRIANGLE;
            Em.FigColor = Col;

            Em.Save( obj );
            this.Pa.Save( obj );
            this.Pb.Save( obj );
            this.Pc.Save( obj );
        }

        // Load
        public ClsTriAngle3D Load( String str ) {
            // Any other prefix returns null and leaves the fields untouched, so callers can test
            // the result.
            if ( str.StartsWith( "TriAngle" ) == true ) {
                this.Pa.Load( 0 , str );
                this.Pb.Load( 1 , str );
                this.Pc.Load( 2 , str );
                this.Col = ClsValue.GetIntCommaPos( str , 1 );
            } else {
                return null;
            }
            return this;
        }

        // Load2
        public ClsTriAngle3D Load2( String str ) {
            // There is no prefix check here: the header parsed by Em supplies the colour, and the
            // method always returns the instance.
            Em.Load( str );

            this.Pa.Load( 0 , str );
            this.Pb.Load( 1 , str );
            this.Pc.Load( 2 , str );
            this.Col = Em.FigColor;

            return this;
        }

        // Set ( Pos )
        public void Set( ClsXYZ p1 , ClsXYZ p2 , ClsXYZ p3 , int col ) {
            this.Pa.Set( p1 );
            this.Pb.Set( p2 );
            this.Pc.Set( p3 );
            this.Col = col;
        }
        // Set 
        public void Set( ClsTriAngle3D obj ) {
            // Copies every field except SwCrtOn and OfLine, which keep their current values.
            Em.Set( obj.Em );
            Pa.Set( obj.Pa );
            Pb.Set( obj.Pb );
            Pc.Set( obj.Pc );
            Col = obj.Col;
            Line.Set( obj.Line );
            OffR = obj.OffR;
            pT.Set( obj.pT );

        }

        // Set 
        public void Set( ClsSetData obj ) {
            // Only the element header changes; Col stays as it was.
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        // 法線ベクトルを求める
        public ClsXYZ GetNormalVector() {
            ClsXYZ nV = new ClsXYZ();

            ClsXYZ V1 = new ClsXYZ( Pb );
            ClsXYZ V2 = new ClsXYZ( Pc );
            V1.minus( Pa );
            V2.minus( Pa );

            // Cross product of Pb-Pa and Pc-Pa, so the direction follows vertex order: Pa=(0,0,0),
            // Pb=(1,0,0), Pc=(0,1,0) give (0,0,1), and swapping Pb and Pc flips it.
            nV.x = ( V1.y * V2.z ) - ( V1.z * V2.y );
            nV.y = ( V1.z * V2.x ) - ( V1.x * V2.z );
            nV.z = ( V1.x * V2.y ) - ( V1.y * V2.x );

            ClsXYZ nv2 = new ClsXYZ();
            nv2 = nV.GetNormalVector(); //法線ベクトル取得
            return nv2;
        }

        // オフセット
        public ClsTriAngle3D Offset( ClsXYZ nv , double ll ) {
            ClsTriAngle3D wk = new ClsTriAngle3D();
            wk.Set( this );
            // Each vertex is moved with Vector(nv, ll), the same call ClsPlane.Projection uses to
            // step along a normal; the other fields come from Set.
            wk.Pa = this.Pa.Vector( nv , ll );
            wk.Pb = this.Pb.Vector( nv , ll );
            wk.Pc = this.Pc.Vector( nv , ll );
            return wk;
        }

        // 交点算出
        public ClsXYZ GetCrossPoint( ClsXYZ pa , ClsXYZ pb ) {
            ClsXYZ nV = new ClsXYZ();
            nV = GetNormalVector();			// 法線ベクトル

            ClsXYZ V1 = new ClsXYZ( pa );
            V1.minus( this.Pa );

            ClsXYZ V2 = new ClsXYZ( pb );
            V2.minus( pa );

            double CC = 0.0;

            // 法線ベクトルとV2のベクトルの内積
            double AA = nV.Scalar( V2 );

            // A segment nearly parallel to the plane (|AA| below 1e-5) yields null rather than a
            // distant point.
            if ( Math.Abs( AA ) < 0.00001 ) {
                return null;
            }

            // 法線ベクトルとV1のベクトルの内積
            double BB = nV.Scalar( V1 );
            // CC is the parameter along pa→pb where the triangle's plane is met; values outside
            // 0..1 are not rejected, and the point is not tested against the triangle's edges.
            CC = ( -BB ) / AA;

            //交差位置
            ClsXYZ CP = new ClsXYZ();
            CP.x = pa.x + V2.x * CC;
            CP.y = pa.y + V2.y * CC;
            CP.z = pa.z + V2.z * CC;

            return CP;
        }

        // Z位置の直線を求める
        public ClsLine GetPosZLine( double zz ) {
            //直線リスト
            ClsXYZList list = GetPosZ( zz );
            if ( list != null ) {
                // Only exactly two edge hits make a segment; zero, one or three return null.
                if ( list.Count == 2 ) {
                    ClsXYZ p1 = (ClsXYZ)list[0];
                    ClsXYZ p2 = (ClsXYZ)list[1];
                    ClsLine line = new ClsLine( p1 , p2 );
                    return line;
                }
            }
            return null;
        }

        // Z位置の直線を求める(超えている時は修正する)
        public ClsLine GetPosZLine2( double zz ) {
            //直線リスト
            ClsXYZList list = GetPosZ2( zz );
            if ( list != null ) {
                if ( list.Count == 2 ) {
                    ClsXYZ p1 = (ClsXYZ)list[0];
                    ClsXYZ p2 = (ClsXYZ)list[1];
                    ClsLine line = new ClsLine( p1 , p2 );
                    return line;
                } else if ( list.Count == 3 ) {
                    ClsXYZ p1 = (ClsXYZ)list[0];
                    ClsXYZ p2 = (ClsXYZ)list[1];
                    ClsXYZ p3 = (ClsXYZ)list[2];

                    ClsLine line1 = new ClsLine( p1 , p2 );
                    ClsLine line2 = new ClsLine( p2 , p3 );
                    ClsLine line3 = new ClsLine( p3 , p1 );

                    double l1 = line1.Length();
                    double l2 = line2.Length();
                    double l3 = line3.Length();

                    if ( l1 > l2 ) {
                        line1.Set( line2 );
                        l1 = l2;
                    }
                    if ( l1 > l3 ) {
                        line1.Set( line3 );
                        l1 = l3;
                    }
                    return line1;
                }
            }
            return null;
        }

        // Z位置の直線を求め設定する
        public ClsLine SetPosZLine( double zz ) {
            ClsLine line = this.GetPosZLine( zz );
            // Line is replaced by a fresh object even when no segment is found, so an earlier cut
            // never survives a miss.
            this.Line = new ClsLine();
            if ( line != null ) {
                this.Line.Set( line );
            }
            return ( line );
        }

        // Z位置の直線を求める
        public ClsXYZList GetPosZ( double zz ) {
            // Edges are tried in the order Pa-Pb, Pa-Pc, Pb-Pc, and hits are appended in that
            // order, giving a list of 0 to 3 points that is never null.
            ClsLine line1 = new ClsLine( this.Pa , this.Pb );
            ClsLine line2 = new ClsLine( this.Pa , this.Pc );
            ClsLine line3 = new ClsLine( this.Pb , this.Pc );

            ClsXYZList list = new ClsXYZList();

            ClsXYZ pp1 = line1.GetPosZ( zz );
            if ( pp1 != null ) list.Add( pp1 );
            ClsXYZ pp2 = line2.GetPosZ( zz );
            if ( pp2 != null ) list.Add( pp2 );
            ClsXYZ pp3 = line3.GetPosZ( zz );
            if ( pp3 != null ) list.Add( pp3 );

            return list;
        }

        // Z位置の直線を求める(超えている時は修正する)
        public ClsXYZList GetPosZ2( double zz ) {
            // Same edge order as GetPosZ, but each cut goes through ClsLine.GetPosZ2.
            ClsLine line1 = new ClsLine( this.Pa , this.Pb );
            ClsLine line2 = new ClsLine( this.Pa , this.Pc );
            ClsLine line3 = new ClsLine( this.Pb , this.Pc );

            ClsXYZList list = new ClsXYZList();

            ClsXYZ pp1 = line1.GetPosZ2( zz );
            if ( pp1 != null ) list.Add( pp1 );
            ClsXYZ pp2 = line2.GetPosZ2( zz );
            if ( pp2 != null ) list.Add( pp2 );
            ClsXYZ pp3 = line3.GetPosZ2( zz );
            if ( pp3 != null ) list.Add( pp3 );

            return list;
        }

        // Max Min
        public ClsMaxMin GetMaxMin() {
            ClsMaxMin mm = new ClsMaxMin();
            // The box starts at Pa and is widened by Pb and Pc.
            mm.Set( Pa );
            mm.ChkMaxMin( Pb );
            mm.ChkMaxMin( Pc );
            return mm;
        }

        // meterToMM
        public ClsTriAngle3D meterToMM() {
            ClsTriAngle3D tri = new ClsTriAngle3D();
            // Returns a converted copy and leaves this triangle unchanged; OffR and pT come across
            // through Set as they are.
            tri.Set( this );
            tri.Pa = this.Pa.meterToMM();
            tri.Pb = this.Pb.meterToMM();
            tri.Pc = this.Pc.meterToMM();
            tri.Line = this.Line.meterToMM();
            return tri;
        }

        // mmToMeter
        public ClsTriAngle3D mmToMeter() {
            ClsTriAngle3D tri = new ClsTriAngle3D();
            // Inverse of meterToMM, with the same copying rules.
            tri.Set( this );
            tri.Pa = this.Pa.mmToMeter();
            tri.Pb = this.Pb.mmToMeter();
            tri.Pc = this.Pc.mmToMeter();
            tri.Line = this.Line.mmToMeter();
            return tri;
        }

        // データとしてLineを取得
        public String GetLineData() {
            // The two point strings are joined with no separator between them.
            String line = this.Line.Sp.toString() + this.Line.Ep.toString();
            return line;
        }

        // 指定座標から平面までの距離を算出する
        public double Distance( ClsXYZ pp ) {
            ClsXYZ vN = this.GetNormalVector();
            ClsXYZ pw = new ClsXYZ();
            pw.Set( pp );
            pw.minus( this.Pa );
            // Same formula as ClsPlane.Length, with the plane taken through Pa and the normal from
            // GetNormalVector.
            double r1 = vN.Distance3D();
            double r2 = vN.Scalar( pw );
            double rr = Math.Abs( r2 ) / r1;
            return rr;
        }

        // 自分を含んだ円の配置を仮定する場合のオフセットを求める
        public void GetOffR() {
            // Needs Line (for example from SetPosZLine) and pT to be set first.
            this.OffR = this.Line.DistanceLP( this.pT );
        }

        // 指定座標から対象への直線とオフセットで接する位置を求める
        public ClsXYZ GetContactPos( ClsXYZ pa , ClsXYZ pb , double rr ) {
            ClsXYZ cp = new ClsXYZ();
            ClsXYZ pz = new ClsXYZ();
            ClsXYZ pw = new ClsXYZ();

            // Bisection tolerance, used both for the distance error and for the step size.
            double dd = 0.0000001;

            pz.Set( pa );
            pw.Set( pb );
            // cp starts as a copy of pa and only its x and y are updated below, so the result
            // keeps pa's z.
            cp.Set( pz );

            while ( true ) {
                cp.x = ( pz.x + pw.x ) * 0.5;
                cp.y = ( pz.y + pw.y ) * 0.5;

                double r0 = pz.Distance3D( pw );
                double r1 = pz.Distance3D( cp );
                double r2 = pw.Distance3D( cp );
                double r3 = this.Distance( cp );
                double r4 = r3 - rr;
                // Each pass halves the bracket, so the loop ends once the step falls under dd,
                // even if no point reaches distance rr.
                if ( r1 < dd ) {
                    break;
                }
                // The search assumes pa is farther from the plane than rr and pb is nearer.
                // Example: plane x=0, pa=(10,0,0), pb=(0,0,0), rr=2: cp at x=5 and x=2.5 moves pz,
                // x=1.25 moves pw, and cp converges to x=2.
                if ( r4 > dd ) {
                    pz.Set( cp );
                } else if ( r4 < ( -dd ) ) {
                    pw.Set( cp );
                } else {
                    break;
                }

            }

            return cp;
        }
    }

    // ClsTriAngle3D2
    public class ClsTriAngle3D2 {
        public ClsXYZ Pa = new ClsXYZ();
        public ClsXYZ Pb = new ClsXYZ();
        public ClsXYZ Pc = new ClsXYZ();
        public int Col = 9;
        public bool SwCrtOn = true;

        // コンストラクタ
        public ClsTriAngle3D2() {

        }

        // Save
        public String Save() {

            // Same line layout as ClsTriAngle3D.Save, so the Load of either class accepts it.
            String str = "TriAngle," + Col.ToString() + ",";
            str += this.Pa.toString() + ",";
            str += this.Pb.toString() + ",";
            str += this.Pc.toString();
            return str;
        }

        // Load
        public ClsTriAngle3D2 Load( String str ) {
            if ( str.StartsWith( "TriAngle" ) == true ) {
                this.Pa.Load( 0 , str );
                this.Pb.Load( 1 , str );
                this.Pc.Load( 2 , str );
                this.Col = ClsValue.GetIntCommaPos( str , 1 );
            } else {
                return null;
            }
            return this;
        }

        // Set ( Pos )
        public void Set( ClsXYZ p1 , ClsXYZ p2 , ClsXYZ p3 , int col ) {
            this.Pa.Set( p1 );
            this.Pb.Set( p2 );
            this.Pc.Set( p3 );
            this.Col = col;
        }
    }

}
