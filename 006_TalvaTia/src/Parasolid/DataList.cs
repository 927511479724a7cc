/*
 * Turns a list of comma-separated text records into typed model objects kept in this ArrayList.
 * Those objects then resolve their references against the same list, and the list answers lookups
 * by index and type. Load reads the leading integer of each line to pick the class to build and
 * hands the whole line to that object's Set. DataSet must run after Load: it walks the filled
 * list, calls SetData(this) on the types that resolve links, and writes labels for certain other
 * types to a text file that it opens in Notepad. The lookup methods and the U-typed wrappers built
 * on GetData(int) all scan this one list linearly and return new results rather than editing it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections;
using TalvaTia.Parasolid.Topology;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using TalvaTia.Parasolid.Geometry;
using TalvaTia.Parasolid.AssociatedData;

namespace TalvaTia.Parasolid
{
    /// <summary>
    /// Every loaded record is held as a plain object, so each lookup below must recover the
    /// concrete class from GetType().ToString() and cast before it can read Index. List order is
    /// the order of the input lines. That order decides which record wins when two records share an
    /// index in GetData(int), and it is the order in which DataSet visits records.
    /// </summary>
    public class DataList
      : ArrayList
    {

        /// <summary>
        /// Rebuilds the list from the given lines. Every element of strList must be a string,
        /// because the foreach casts each one. A non-string element throws InvalidCastException
        /// partway through and leaves the list holding only the records read before it. Lines whose
        /// leading code matches no case are skipped without error, so Count can end up lower than
        /// strList.Count.
        /// </summary>
        public void Load(ArrayList strList)
        {
            // Drops whatever a previous Load or Add left behind, so a second Load replaces the
            // contents instead of appending. Without it, old and new records with equal indexes
            // would coexist, and GetData(int) would return whichever came first.
            Clear();
            foreach (string str in strList)
            {
                // Only the first field is used here. The full, unsplit line goes to Set, so each
                // record class does its own field parsing. String.Split always returns at least
                // one element, so strDt[0] exists even for an empty line; for a line "14,..." it
                // is "14".
                string[] strDt = str.Split(new Char[] { ',' });
                // Dispatches on the numeric record code. Codes with no case, for example anything
                // from 20 to 28, leave the switch with nothing built and nothing reported. The
                // first field is passed to ClsValue.StrToInt exactly as split, spaces included, so
                // that helper alone decides how such text is read.
                switch (ClsValue.StrToInt(strDt[0]))
                {
                    // Every case follows the same three steps: build an empty object, let Set
                    // parse the line into it, then append it. Set runs before Add, so if Set
                    // throws, the half-filled object never enters the list and the exception ends
                    // the whole Load. Assembly records are not resolved by DataSet; each one adds
                    // a "strAssembly" line to its report.
                    case 10: // ASSEMBLY
                        {
                            Assembly wk = new Assembly();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Instance records are only reported by DataSet, as "strInstance", and get no
                    // SetData call. Lookups still find them through the Topology.Instance
                    // branches.
                    case 11: // INSTANCE
                        {
                            Instance wk = new Instance();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Body is one of the types DataSet passes to SetData(this). Its links to other
                    // records are therefore only available after DataSet has run, not straight
                    // after Load.
                    case 12: // BODY
                        {
                            Body wk = new Body();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Shell records also get SetData during DataSet. Any code that reads their
                    // links must run after that second pass.
                    case 13: // SHELL
                        {
                            Shell wk = new Shell();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Face records are resolved in DataSet through SetData.
                    // GetData("TalvaTia.Parasolid.Topology.Face", n) finds them by their full
                    // name.
                    case 14: // FACE
                        {
                            Face wk = new Face();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Loop is resolved by DataSet like the other topology records built in this
                    // group of cases.
                    case 15: // LOOP
                        {
                            Loop wk = new Loop();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Edge records get SetData(this) in DataSet. GetDataList returns an Edge
                    // together with any other record type that carries the same index.
                    case 16: // EDGE
                        {
                            Edge wk = new Edge();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Fin is resolved in DataSet. Its lookup name is
                    // "TalvaTia.Parasolid.Topology.Fin".
                    case 17: // FIN
                        {
                            Fin wk = new Fin();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Vertex records get SetData in DataSet, like Body, Shell, Face, Loop, Edge,
                    // Fin and Region.
                    case 18: // VERTEX
                        {
                            Vertex wk = new Vertex();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Region closes the run of topology codes from 10 to 19. DataSet resolves it
                    // through SetData.
                    case 19: // REGION
                        {
                            Region wk = new Region();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // The class is written with its full namespace. That same string,
                    // "TalvaTia.Parasolid.Geometry.Point", is what DataSet and the lookups compare
                    // against, so these records are found only under that name. DataSet calls
                    // SetData on them.
                    case 29: // POINT
                        {
                            TalvaTia.Parasolid.Geometry.Point wk = new TalvaTia.Parasolid.Geometry.Point();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Line records are resolved by DataSet through SetData(this).
                    case 30: // LINE
                        {
                            Line wk = new Line();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Circle is resolved in DataSet, the same way as Line.
                    case 31: // CIRCLE
                        {
                            Circle wk = new Circle();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Ellipse is not resolved: DataSet writes "strEllipse" to its report for each
                    // Ellipse record. Any links an Ellipse holds are left as Set parsed them.
                    case 32: // ELLIPSE
                        {
                            Ellipse wk = new Ellipse();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // InterSection, with its capital S, is the name DataSet and the lookups match.
                    // DataSet resolves it through SetData.
                    case 38: // INTERSECTION
                        {
                            InterSection wk = new InterSection();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Chart records hit an empty case in DataSet, so they are neither resolved nor
                    // reported.
                    case 40: // CHART
                        {
                            Chart wk = new Chart();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Limit is handled like Chart in DataSet: no SetData call and no report line.
                    case 41: // LIMIT
                        {
                            Limit wk = new Limit();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // BSplineVertices also falls into an empty DataSet case, so it stays exactly
                    // as Set left it.
                    case 45: // B-SPLINE VERTICES
                        {
                            BSplineVertices wk = new BSplineVertices();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Plane records get SetData(this) in DataSet.
                    case 50: // PLANE
                        {
                            Plane wk = new Plane();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Cylinder is resolved in DataSet, like Plane.
                    case 51: // CYLINDER
                        {
                            Cylinder wk = new Cylinder();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Cone is only reported, as "strCone". Unlike Plane, Cylinder and Torus, it
                    // gets no SetData call.
                    case 52: // CONE
                        {
                            Cone wk = new Cone();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Sphere is reported, not resolved. Five Sphere records produce five
                    // "strSphere" lines in the DataSet report.
                    case 53: // SPHERE
                        {
                            Sphere wk = new Sphere();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Torus is resolved in DataSet through SetData.
                    case 54: // TORUS
                        {
                            Torus wk = new Torus();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // BlendedEdge is listed in the DataSet report as "strBlendedEdge" and gets no
                    // SetData call.
                    case 56: // BLENDED_EDGE
                        {
                            BlendedEdge wk = new BlendedEdge();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // BlendBound is reported as "strBlendBound" in DataSet.
                    case 59: // BLEND_BOUND
                        {
                            BlendBound wk = new BlendBound();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // OffsetSurface is reported as "strOffsetSurface" and not resolved.
                    case 60: // OFFSET_SURF
                        {
                            OffsetSurface wk = new OffsetSurface();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }

                    // SweptSurf adds a "strSweptSurf" line to the DataSet report.
                    case 67: // SWEPT_SURF
                        {
                            SweptSurf wk = new SweptSurf();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // SpunSurf adds a "strSpunSurf" line to the DataSet report.
                    case 68: // SPUN_SURF
                        {
                            SpunSurf wk = new SpunSurf();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // The AssociatedData prefix is part of the name matched later: DataSet and the
                    // lookups use "TalvaTia.Parasolid.AssociatedData.List". DataSet resolves these
                    // records through SetData.
                    case 70: // LIST
                        {
                            AssociatedData.List wk = new AssociatedData.List();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // PointerLisBlock is resolved in DataSet through SetData(this).
                    case 74: // POINTER_LIS_BLOCK
                        {
                            PointerLisBlock wk = new PointerLisBlock();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // DataSet neither resolves nor reports AttDefId records. Lookups still find
                    // them by index.
                    case 79: // ATT_DEF_ID
                        {
                            AttDefId wk = new AttDefId();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // AttribDef records get SetData in DataSet. GetDataAttribDef reads records by
                    // index alone, not by this type.
                    case 80: // ATTRIB_DEF
                        {
                            AttribDef wk = new AttribDef();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // AttributePs is resolved in DataSet through SetData.
                    case 81: // ATTRIBUTE
                        {
                            AttributePs wk = new AttributePs();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // IntValues hits an empty DataSet case: it is neither resolved nor reported.
                    case 82: // INTEGERS
                        {
                            IntValues wk = new IntValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // RealValues is treated like IntValues in DataSet.
                    case 83: // REALS
                        {
                            RealValues wk = new RealValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // CharValues is reported in DataSet under the bare label "CharValues", without
                    // the "str" prefix most other labels carry.
                    case 84: // CHARS
                        {
                            CharValues wk = new CharValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // PointValues shows up in the DataSet report as "strPointValues".
                    case 85: // POINTS
                        {
                            PointValues wk = new PointValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // VectorValues shows up in the DataSet report as "strVectorValues".
                    case 86: // VECTORS
                        {
                            VectorValues wk = new VectorValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // AxisValues is reported under the bare label "AxisValues".
                    case 87: // AXES
                        {
                            AxisValues wk = new AxisValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // TagValues is reported as "strTagValues".
                    case 88: // TAGS
                        {
                            TagValues wk = new TagValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // DirectionValues is reported under the bare label "DirectionValues".
                    case 89: // DIRECTIONS
                        {
                            DirectionValues wk = new DirectionValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Group is written with its AssociatedData prefix, and DataSet reports it as
                    // "strGroup".
                    case 90: // GROUP
                        {
                            AssociatedData.Group wk = new AssociatedData.Group();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // The class built here is MemberOfGroup. DataSet reports it as
                    // "strMemberOfGroup", separately from the "strGroupMember" label, which
                    // belongs to a different type name.
                    case 91: // GROUP_MEMBER
                        {
                            MemberOfGroup wk = new MemberOfGroup();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // UnicodeValues is reported as "strUnicodeValues".
                    case 98: // UNICODE
                        {
                            UnicodeValues wk = new UnicodeValues();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // FieldNames is reported as "strFieldNames" and gets no SetData call.
                    case 99: // FIELD_NAMES
                        {
                            FieldNames wk = new FieldNames();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // TransForm is fully qualified here. DataSet reports it as "strTransForm"
                    // rather than resolving it.
                    case 100: // TRANSFORM
                        {
                            TalvaTia.Parasolid.Geometry.TransForm wk = new TalvaTia.Parasolid.Geometry.TransForm();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // World is reported as "strWorld" in DataSet.
                    case 101: // WORLD
                        {
                            World wk = new World();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // Key is reported as "strKey" in DataSet.
                    case 102: // KEY_LIS
                        {
                            Key wk = new Key();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // PeSurf is reported as "strPeSurf".
                    case 120: // PE_SURF
                        {
                            PeSurf wk = new PeSurf();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // IntPeData is reported as "strIntPeData".
                    case 121: // INT_PE_DATA
                        {
                            IntPeData wk = new IntPeData();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // ExtPeData is reported as "strExtPeData".
                    case 122: // EXT_PE_DATA
                        {
                            ExtPeData wk = new ExtPeData();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // BSurface is resolved in DataSet through SetData.
                    case 124: // B_SURFACE 
                        {
                            BSurface wk = new BSurface();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // SurfaceData hits an empty DataSet case.
                    case 125: // SURF_DATA
                        {
                            SurfaceData wk = new SurfaceData();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // NurbsSurf is resolved in DataSet through SetData.
                    case 126: // NURBS_SURF
                        {
                            NurbsSurf wk = new NurbsSurf();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // KnotMult hits an empty DataSet case.
                    case 127: // KNOT_MULT
                        {
                            KnotMult wk = new KnotMult();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // KnotSet hits an empty DataSet case, like KnotMult.
                    case 128: // KNOT_SET
                        {
                            KnotSet wk = new KnotSet();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // PeCurve is reported as "strPeCurve".
                    case 130: // PE_CURVE
                        {
                            PeCurve wk = new PeCurve();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // TrimmedCurve is resolved in DataSet through SetData.
                    case 133: // TRIM_CURVE
                        {
                            TrimmedCurve wk = new TrimmedCurve();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // BCurve is resolved in DataSet through SetData.
                    case 134: // B_CURVE
                        {
                            BCurve wk = new BCurve();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // CurveData hits an empty DataSet case.
                    case 135: // CURVE_DATA
                        {
                            CurveData wk = new CurveData();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // NurbsCurve is resolved in DataSet, as NurbsSurf is.
                    case 136: // NURBS_CURVE
                        {
                            NurbsCurve wk = new NurbsCurve();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // SpCurve is resolved in DataSet through SetData.
                    case 137: // SP_CURVE
                        {
                            SpCurve wk = new SpCurve();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // GeometricOwner is resolved in DataSet through SetData.
                    case 141: // GEOMETRIC_OWNER
                        {
                            GeometricOwner wk = new GeometricOwner();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // HelixCuForm is reported as "strHelixCuForm".
                    case 163: // HELIX_CU_FORM
                        {
                            HelixCuForm wk = new HelixCuForm();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                    // The class name HerixSuForm is used as it stands here, in the DataSet case
                    // string and in the lookup branches. DataSet reports it as "strHerixSuForm".
                    case 184: // HELIX_SU_FORM
                        {
                            HerixSuForm wk = new HerixSuForm();
                            wk.Set(str);
                            Add(wk);
                            break;
                        }
                }
            }
        }
        /// <summary>
        /// Second pass over the loaded list. Types that refer to other records get SetData(this),
        /// which gives them the complete list to search; Load must therefore have finished first.
        /// Each record of a labelled type adds one line to a report, so duplicates are expected.
        /// Types with an empty case, and types that match no case at all, are neither resolved nor
        /// reported.
        /// </summary>
        public void DataSet()
        {
            /* Print Undefined Data */
            ArrayList strUndefined = new ArrayList();
            // Label for the current record. It stays empty for resolved or ignored types, and that
            // is what keeps them out of the report.
            string strOut = "";
            // SetData calls made inside this loop must not add to or remove from this list. An
            // ArrayList enumerator throws InvalidOperationException on its next step once the list
            // has changed. Reading the list during the walk, as the lookup methods do with their
            // own foreach, is fine.
            foreach (object wkObj in this)
            {
                // Reset for every element so that a label set for the previous record is not
                // collected again.
                strOut = "";
                // The match is on the exact runtime type name. A subclass of a listed class
                // reaches no case, because GetType() reports the subclass name, and such a record
                // is silently skipped.
                switch (wkObj.GetType().ToString())
                {
                    case "TalvaTia.Parasolid.AssociatedData.AttDefId":
                        {
                            TalvaTia.Parasolid.AssociatedData.AttDefId strWork = (TalvaTia.Parasolid.AssociatedData.AttDefId)wkObj;

                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.AttribDef":
                        {
                            TalvaTia.Parasolid.AssociatedData.AttribDef strWork = (TalvaTia.Parasolid.AssociatedData.AttribDef)wkObj;
                            // SetData receives the whole list rather than a single target record,
                            // so the record can search any entry, typically through GetData or
                            // GetDataList.
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.AttributePs":
                        {
                            TalvaTia.Parasolid.AssociatedData.AttributePs strWork = (TalvaTia.Parasolid.AssociatedData.AttributePs)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    // The labels are not type names: AttributeOwnerU is written as
                    // "AttributeOwner", and most later labels add a "str" prefix. Report lines
                    // therefore cannot be passed to GetList as type names.
                    case "TalvaTia.Parasolid.AssociatedData.AttributeOwnerU":
                        {
                            strOut = "AttributeOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.AxisValues":
                        {
                            strOut = "AxisValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.CharValues":
                        {
                            strOut = "CharValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.DirectionValues":
                        {
                            strOut = "DirectionValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.FieldName":
                        {
                            strOut = "strFieldName";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.FieldNames":
                        {
                            strOut = "strFieldNames";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.FieldValuesU":
                        {
                            strOut = "strFieldValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.Group":
                        {
                            strOut = "strGroup";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.GroupMember":
                        {
                            strOut = "strGroupMember";
                            break;
                        }
                    // An empty case keeps IntValues out of the report without resolving it.
                    // RealValues, BSplineVertices, Chart, CurveData, KnotMult, KnotSet, Limit and
                    // SurfaceData are handled the same way below.
                    case "TalvaTia.Parasolid.AssociatedData.IntValues":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.LisBlock":
                        {
                            strOut = "strLisBlock";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.List":
                        {
                            TalvaTia.Parasolid.AssociatedData.List strWork = (TalvaTia.Parasolid.AssociatedData.List)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.ListOwner":
                        {
                            strOut = "strListOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.LisType":
                        {
                            strOut = "strLisType";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.MemberOfGroup":
                        {
                            strOut = "strMemberOfGroup";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.PointerLisBlock":
                        {
                            TalvaTia.Parasolid.AssociatedData.PointerLisBlock strWork = (TalvaTia.Parasolid.AssociatedData.PointerLisBlock)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.PointValues":
                        {
                            strOut = "strPointValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.RealValues":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.TagValues":
                        {
                            strOut = "strTagValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.UnicodeValues":
                        {
                            strOut = "strUnicodeValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.AssociatedData.VectorValues":
                        {
                            strOut = "strVectorValues";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.AnyCurve":
                        {
                            strOut = "strAnyCurve";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.AnySurf":
                        {
                            strOut = "strAnySurf";
                            break;
                        }
                    // BCurve is resolved here. Its links can point to records later in the list,
                    // because Load has already built every record before this pass starts.
                    case "TalvaTia.Parasolid.Geometry.BCurve":
                        {
                            TalvaTia.Parasolid.Geometry.BCurve strWork = (TalvaTia.Parasolid.Geometry.BCurve)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.BlendBound":
                        {
                            strOut = "strBlendBound";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.BlendedEdge":
                        {
                            strOut = "strBlendedEdge";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.BSplineVertices":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.BSurface":
                        {
                            TalvaTia.Parasolid.Geometry.BSurface strWork = (TalvaTia.Parasolid.Geometry.BSurface)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Chart":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Circle":
                        {
                            TalvaTia.Parasolid.Geometry.Circle strWork = (TalvaTia.Parasolid.Geometry.Circle)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Cone":
                        {
                            strOut = "strCone";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.CurveU":
                        {
                            strOut = "strCurve";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.CurveData":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Cylinder":
                        {
                            TalvaTia.Parasolid.Geometry.Cylinder strWork = (TalvaTia.Parasolid.Geometry.Cylinder)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Ellipse":
                        {
                            strOut = "strEllipse";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.ExtPeData":
                        {
                            strOut = "strExtPeData";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.GeometricOwner":
                        {
                            TalvaTia.Parasolid.Geometry.GeometricOwner strWork = (TalvaTia.Parasolid.Geometry.GeometricOwner)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Geometry":
                        {
                            strOut = "strGeometry";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.HelixCuForm":
                        {
                            strOut = "strHelixCuForm";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.HerixSuForm":
                        {
                            strOut = "strHerixSuForm";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Hvec":
                        {
                            strOut = "strHvec";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.InterSection":
                        {
                            TalvaTia.Parasolid.Geometry.InterSection strWork = (TalvaTia.Parasolid.Geometry.InterSection)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.IntPeData":
                        {
                            strOut = "strIntPeData";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.KnotMult":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.KnotSet":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Limit":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Line":
                        {
                            TalvaTia.Parasolid.Geometry.Line strWork = (TalvaTia.Parasolid.Geometry.Line)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.NurbsCurve":
                        {
                            TalvaTia.Parasolid.Geometry.NurbsCurve strWork = (TalvaTia.Parasolid.Geometry.NurbsCurve)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.NurbsSurf":
                        {
                            TalvaTia.Parasolid.Geometry.NurbsSurf strWork = (TalvaTia.Parasolid.Geometry.NurbsSurf)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.OffsetSurface":
                        {
                            strOut = "strOffsetSurface";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.PeCurve":
                        {
                            strOut = "strPeCurve";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.PeData":
                        {
                            strOut = "strPeData";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.PeIntGeom":
                        {
                            strOut = "strPeIntGeom";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.PeSurf":
                        {
                            strOut = "strPeSurf";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Plane":
                        {
                            TalvaTia.Parasolid.Geometry.Plane strWork = (TalvaTia.Parasolid.Geometry.Plane)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Point":
                        {
                            TalvaTia.Parasolid.Geometry.Point strWork = (TalvaTia.Parasolid.Geometry.Point)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.PointOwner":
                        {
                            strOut = "strPointOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.SpCurve":
                        {
                            TalvaTia.Parasolid.Geometry.SpCurve strWork = (TalvaTia.Parasolid.Geometry.SpCurve)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Sphere":
                        {
                            strOut = "strSphere";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.SpunSurf":
                        {
                            strOut = "strSpunSurf";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.SurfaceU":
                        {
                            strOut = "strSurface";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.SurfaceData":
                        {
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.SweptSurf":
                        {
                            strOut = "strSweptSurf";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.Torus":
                        {
                            TalvaTia.Parasolid.Geometry.Torus strWork = (TalvaTia.Parasolid.Geometry.Torus)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.TransForm":
                        {
                            strOut = "strTransForm";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.TransFormOwner":
                        {
                            strOut = "strTransFormOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.Geometry.TrimmedCurve":
                        {
                            TalvaTia.Parasolid.Geometry.TrimmedCurve strWork = (TalvaTia.Parasolid.Geometry.TrimmedCurve)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.SchemaDefinition.AttribGroup":
                        {
                            strOut = "strAttribGroup";
                            break;
                        }
                    case "TalvaTia.Parasolid.SchemaDefinition.CurveOwner":
                        {
                            strOut = "strCurveOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.SchemaDefinition.SurfaceOwner":
                        {
                            strOut = "strSurfaceOwner";
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Assembly":
                        {
                            strOut = "strAssembly";
                            break;
                        }
                    // Topology records Body, Edge, Face, Fin, Loop, Region, Shell and Vertex all
                    // get SetData here, while Assembly, Instance, Key, Part, ShellOrBody and World
                    // are only labelled.
                    case "TalvaTia.Parasolid.Topology.Body":
                        {
                            TalvaTia.Parasolid.Topology.Body strWork = (TalvaTia.Parasolid.Topology.Body)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Edge":
                        {
                            TalvaTia.Parasolid.Topology.Edge strWork = (TalvaTia.Parasolid.Topology.Edge)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Face":
                        {
                            TalvaTia.Parasolid.Topology.Face strWork = (TalvaTia.Parasolid.Topology.Face)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Fin":
                        {
                            TalvaTia.Parasolid.Topology.Fin strWork = (TalvaTia.Parasolid.Topology.Fin)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Instance":
                        {
                            strOut = "strInstance";
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Key":
                        {
                            strOut = "strKey";
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Loop":
                        {
                            TalvaTia.Parasolid.Topology.Loop strWork = (TalvaTia.Parasolid.Topology.Loop)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Part":
                        {
                            strOut = "strPart";
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Region":
                        {
                            TalvaTia.Parasolid.Topology.Region strWork = (TalvaTia.Parasolid.Topology.Region)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Shell":
                        {
                            TalvaTia.Parasolid.Topology.Shell strWork = (TalvaTia.Parasolid.Topology.Shell)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.ShellOrBody":
                        {
                            strOut = "strShellOrBody";
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.Vertex":
                        {
                            TalvaTia.Parasolid.Topology.Vertex strWork = (TalvaTia.Parasolid.Topology.Vertex)wkObj;
                            strWork.SetData(this);
                            break;
                        }
                    case "TalvaTia.Parasolid.Topology.World":
                        {
                            strOut = "strWorld";
                            break;
                        }
                }
                // Only non-empty labels are collected. Resolved types and empty cases leave strOut
                // as "", whose Length is 0.
                if (strOut.Length > 0)
                    strUndefined.Add(strOut);
            }
            // A relative file name, so where the report is written and which file Notepad opens
            // both depend on the current working directory.
            string asgFile = "Undefined.TXT";
            // Called even when no labels were collected, in which case the list passed in is
            // empty.
            ClsSystem.PutStringData(asgFile, strUndefined);
            // Opens Notepad on the report and returns at once without waiting for it to close. If
            // Notepad cannot be started, Process.Start throws, and the exception leaves DataSet
            // after all SetData calls have already run.
            Process.Start("NotePad.ExE", asgFile);
        }
        /// <summary>
        /// Returns the first record whose full type name equals strDataType and whose Index equals
        /// no, or null when none matches. Both keys must agree: a request for a Loop with index 7
        /// does not return a Face with index 7. Each call scans from the start of the list.
        /// </summary>
        public object GetData(string strDataType, int no)
        {
            object wkObj = new object();
            // Discards the object created on the line above, so a failed search returns null
            // rather than a bare object.
            wkObj = null;
            // Index 0 short-circuits before any search. The caller gets a fresh ClsNonData, never
            // null and never a list entry, even if a record with Index 0 exists. For example,
            // asking for an Edge with index 0 yields a ClsNonData, while asking for an Edge with
            // index 4 scans the list. A null test on the result therefore does not catch index 0.
            if (no == 0)
            {
                ClsNonData strWork = new ClsNonData();
                return strWork;
            }
            foreach (object wk in this)
            {
                // The type name must be the full namespace-qualified name as produced by
                // GetType().ToString(), for example "TalvaTia.Parasolid.Topology.Face". A short
                // name such as "Face" never matches.
                if (wk.GetType().ToString() == strDataType)
                {
                    // Past the type-name test, strDataType equals the element's own type name.
                    // Each branch casts to the class it names only to read Index; a type name no
                    // branch lists is matched but never returned.
                    if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.AttDefId"))
                    {
                        TalvaTia.Parasolid.AssociatedData.AttDefId a = (TalvaTia.Parasolid.AssociatedData.AttDefId)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            // This break leaves the foreach, not just the if. Later records with
                            // the same type and index are never examined, and the first one in
                            // load order is returned.
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.AttribDef"))
                    {
                        TalvaTia.Parasolid.AssociatedData.AttribDef a = (TalvaTia.Parasolid.AssociatedData.AttribDef)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.AttributePs"))
                    {
                        TalvaTia.Parasolid.AssociatedData.AttributePs a = (TalvaTia.Parasolid.AssociatedData.AttributePs)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.AttributeOwnerU"))
                    {
                        TalvaTia.Parasolid.AssociatedData.AttributeOwnerU a = (TalvaTia.Parasolid.AssociatedData.AttributeOwnerU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.AxisValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.AxisValues a = (TalvaTia.Parasolid.AssociatedData.AxisValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.CharValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.CharValues a = (TalvaTia.Parasolid.AssociatedData.CharValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.DirectionValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.DirectionValues a = (TalvaTia.Parasolid.AssociatedData.DirectionValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.FieldName"))
                    {
                        TalvaTia.Parasolid.AssociatedData.FieldName a = (TalvaTia.Parasolid.AssociatedData.FieldName)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.FieldNames"))
                    {
                        TalvaTia.Parasolid.AssociatedData.FieldNames a = (TalvaTia.Parasolid.AssociatedData.FieldNames)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.FieldValuesU"))
                    {
                        TalvaTia.Parasolid.AssociatedData.FieldValuesU a = (TalvaTia.Parasolid.AssociatedData.FieldValuesU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.Group"))
                    {
                        TalvaTia.Parasolid.AssociatedData.Group a = (TalvaTia.Parasolid.AssociatedData.Group)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.GroupMember"))
                    {
                        TalvaTia.Parasolid.AssociatedData.GroupMember a = (TalvaTia.Parasolid.AssociatedData.GroupMember)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.IntValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.IntValues a = (TalvaTia.Parasolid.AssociatedData.IntValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.LisBlock"))
                    {
                        // For the name "TalvaTia.Parasolid.AssociatedData.LisBlock" this branch
                        // reads Index through LisBlockU. The ListOwner, Geometry, AttribGroup,
                        // CurveOwner and SurfaceOwner branches below likewise cast to U-suffixed
                        // classes.
                        TalvaTia.Parasolid.AssociatedData.LisBlockU a = (TalvaTia.Parasolid.AssociatedData.LisBlockU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.List"))
                    {
                        TalvaTia.Parasolid.AssociatedData.List a = (TalvaTia.Parasolid.AssociatedData.List)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.ListOwner"))
                    {
                        TalvaTia.Parasolid.AssociatedData.ListOwnerU a = (TalvaTia.Parasolid.AssociatedData.ListOwnerU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.LisType"))
                    {
                        TalvaTia.Parasolid.AssociatedData.LisType a = (TalvaTia.Parasolid.AssociatedData.LisType)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.MemberOfGroup"))
                    {
                        TalvaTia.Parasolid.AssociatedData.MemberOfGroup a = (TalvaTia.Parasolid.AssociatedData.MemberOfGroup)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.PointerLisBlock"))
                    {
                        TalvaTia.Parasolid.AssociatedData.PointerLisBlock a = (TalvaTia.Parasolid.AssociatedData.PointerLisBlock)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.PointValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.PointValues a = (TalvaTia.Parasolid.AssociatedData.PointValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.RealValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.RealValues a = (TalvaTia.Parasolid.AssociatedData.RealValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.TagValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.TagValues a = (TalvaTia.Parasolid.AssociatedData.TagValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.UnicodeValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.UnicodeValues a = (TalvaTia.Parasolid.AssociatedData.UnicodeValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.AssociatedData.VectorValues"))
                    {
                        TalvaTia.Parasolid.AssociatedData.VectorValues a = (TalvaTia.Parasolid.AssociatedData.VectorValues)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.AnyCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.AnyCurve a = (TalvaTia.Parasolid.Geometry.AnyCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.AnySurf"))
                    {
                        TalvaTia.Parasolid.Geometry.AnySurf a = (TalvaTia.Parasolid.Geometry.AnySurf)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.BCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.BCurve a = (TalvaTia.Parasolid.Geometry.BCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.BlendBound"))
                    {
                        TalvaTia.Parasolid.Geometry.BlendBound a = (TalvaTia.Parasolid.Geometry.BlendBound)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.BlendedEdge"))
                    {
                        TalvaTia.Parasolid.Geometry.BlendedEdge a = (TalvaTia.Parasolid.Geometry.BlendedEdge)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.BSplineVertices"))
                    {
                        TalvaTia.Parasolid.Geometry.BSplineVertices a = (TalvaTia.Parasolid.Geometry.BSplineVertices)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.BSurface"))
                    {
                        TalvaTia.Parasolid.Geometry.BSurface a = (TalvaTia.Parasolid.Geometry.BSurface)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Chart"))
                    {
                        TalvaTia.Parasolid.Geometry.Chart a = (TalvaTia.Parasolid.Geometry.Chart)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Circle"))
                    {
                        TalvaTia.Parasolid.Geometry.Circle a = (TalvaTia.Parasolid.Geometry.Circle)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Cone"))
                    {
                        TalvaTia.Parasolid.Geometry.Cone a = (TalvaTia.Parasolid.Geometry.Cone)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.CurveU"))
                    {
                        TalvaTia.Parasolid.Geometry.CurveU a = (TalvaTia.Parasolid.Geometry.CurveU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.CurveData"))
                    {
                        TalvaTia.Parasolid.Geometry.CurveData a = (TalvaTia.Parasolid.Geometry.CurveData)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Cylinder"))
                    {
                        TalvaTia.Parasolid.Geometry.Cylinder a = (TalvaTia.Parasolid.Geometry.Cylinder)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Ellipse"))
                    {
                        TalvaTia.Parasolid.Geometry.Ellipse a = (TalvaTia.Parasolid.Geometry.Ellipse)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.ExtPeData"))
                    {
                        TalvaTia.Parasolid.Geometry.ExtPeData a = (TalvaTia.Parasolid.Geometry.ExtPeData)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.GeometricOwner"))
                    {
                        TalvaTia.Parasolid.Geometry.GeometricOwner a = (TalvaTia.Parasolid.Geometry.GeometricOwner)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Geometry"))
                    {
                        TalvaTia.Parasolid.Geometry.GeometryU a = (TalvaTia.Parasolid.Geometry.GeometryU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.HelixCuForm"))
                    {
                        TalvaTia.Parasolid.Geometry.HelixCuForm a = (TalvaTia.Parasolid.Geometry.HelixCuForm)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.HerixSuForm"))
                    {
                        TalvaTia.Parasolid.Geometry.HerixSuForm a = (TalvaTia.Parasolid.Geometry.HerixSuForm)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Hvec"))
                    {
                        TalvaTia.Parasolid.Geometry.Hvec a = (TalvaTia.Parasolid.Geometry.Hvec)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.InterSection"))
                    {
                        TalvaTia.Parasolid.Geometry.InterSection a = (TalvaTia.Parasolid.Geometry.InterSection)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.IntPeData"))
                    {
                        TalvaTia.Parasolid.Geometry.IntPeData a = (TalvaTia.Parasolid.Geometry.IntPeData)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.KnotMult"))
                    {
                        TalvaTia.Parasolid.Geometry.KnotMult a = (TalvaTia.Parasolid.Geometry.KnotMult)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.KnotSet"))
                    {
                        TalvaTia.Parasolid.Geometry.KnotSet a = (TalvaTia.Parasolid.Geometry.KnotSet)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Limit"))
                    {
                        TalvaTia.Parasolid.Geometry.Limit a = (TalvaTia.Parasolid.Geometry.Limit)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Line"))
                    {
                        TalvaTia.Parasolid.Geometry.Line a = (TalvaTia.Parasolid.Geometry.Line)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.NurbsCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.NurbsCurve a = (TalvaTia.Parasolid.Geometry.NurbsCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.NurbsSurf"))
                    {
                        TalvaTia.Parasolid.Geometry.NurbsSurf a = (TalvaTia.Parasolid.Geometry.NurbsSurf)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.OffsetSurface"))
                    {
                        TalvaTia.Parasolid.Geometry.OffsetSurface a = (TalvaTia.Parasolid.Geometry.OffsetSurface)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.PeCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.PeCurve a = (TalvaTia.Parasolid.Geometry.PeCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.PeData"))
                    {
                        TalvaTia.Parasolid.Geometry.PeData a = (TalvaTia.Parasolid.Geometry.PeData)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.PeIntGeom"))
                    {
                        TalvaTia.Parasolid.Geometry.PeIntGeom a = (TalvaTia.Parasolid.Geometry.PeIntGeom)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.PeSurf"))
                    {
                        TalvaTia.Parasolid.Geometry.PeSurf a = (TalvaTia.Parasolid.Geometry.PeSurf)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Plane"))
                    {
                        TalvaTia.Parasolid.Geometry.Plane a = (TalvaTia.Parasolid.Geometry.Plane)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Point"))
                    {
                        TalvaTia.Parasolid.Geometry.Point a = (TalvaTia.Parasolid.Geometry.Point)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.PointOwner"))
                    {
                        TalvaTia.Parasolid.Geometry.PointOwner a = (TalvaTia.Parasolid.Geometry.PointOwner)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.SpCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.SpCurve a = (TalvaTia.Parasolid.Geometry.SpCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Sphere"))
                    {
                        TalvaTia.Parasolid.Geometry.Sphere a = (TalvaTia.Parasolid.Geometry.Sphere)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.SpunSurf"))
                    {
                        TalvaTia.Parasolid.Geometry.SpunSurf a = (TalvaTia.Parasolid.Geometry.SpunSurf)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.SurfaceU"))
                    {
                        TalvaTia.Parasolid.Geometry.SurfaceU a = (TalvaTia.Parasolid.Geometry.SurfaceU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.SurfaceData"))
                    {
                        TalvaTia.Parasolid.Geometry.SurfaceData a = (TalvaTia.Parasolid.Geometry.SurfaceData)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.SweptSurf"))
                    {
                        TalvaTia.Parasolid.Geometry.SweptSurf a = (TalvaTia.Parasolid.Geometry.SweptSurf)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.Torus"))
                    {
                        TalvaTia.Parasolid.Geometry.Torus a = (TalvaTia.Parasolid.Geometry.Torus)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.TransForm"))
                    {
                        TalvaTia.Parasolid.Geometry.TransForm a = (TalvaTia.Parasolid.Geometry.TransForm)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.TransFormOwner"))
                    {
                        TalvaTia.Parasolid.Geometry.TransFormOwner a = (TalvaTia.Parasolid.Geometry.TransFormOwner)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Geometry.TrimmedCurve"))
                    {
                        TalvaTia.Parasolid.Geometry.TrimmedCurve a = (TalvaTia.Parasolid.Geometry.TrimmedCurve)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.SchemaDefinition.AttribGroup"))
                    {
                        TalvaTia.Parasolid.SchemaDefinition.AttribGroupU a = (TalvaTia.Parasolid.SchemaDefinition.AttribGroupU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.SchemaDefinition.CurveOwner"))
                    {
                        TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU a = (TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.SchemaDefinition.SurfaceOwner"))
                    {
                        TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU a = (TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Assembly"))
                    {
                        TalvaTia.Parasolid.Topology.Assembly a = (TalvaTia.Parasolid.Topology.Assembly)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Body"))
                    {
                        TalvaTia.Parasolid.Topology.Body a = (TalvaTia.Parasolid.Topology.Body)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Edge"))
                    {
                        TalvaTia.Parasolid.Topology.Edge a = (TalvaTia.Parasolid.Topology.Edge)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Face"))
                    {
                        TalvaTia.Parasolid.Topology.Face a = (TalvaTia.Parasolid.Topology.Face)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Fin"))
                    {
                        TalvaTia.Parasolid.Topology.Fin a = (TalvaTia.Parasolid.Topology.Fin)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Instance"))
                    {
                        TalvaTia.Parasolid.Topology.Instance a = (TalvaTia.Parasolid.Topology.Instance)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Key"))
                    {
                        TalvaTia.Parasolid.Topology.Key a = (TalvaTia.Parasolid.Topology.Key)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Loop"))
                    {
                        TalvaTia.Parasolid.Topology.Loop a = (TalvaTia.Parasolid.Topology.Loop)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Part"))
                    {
                        TalvaTia.Parasolid.Topology.Part a = (TalvaTia.Parasolid.Topology.Part)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Region"))
                    {
                        TalvaTia.Parasolid.Topology.Region a = (TalvaTia.Parasolid.Topology.Region)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Shell"))
                    {
                        TalvaTia.Parasolid.Topology.Shell a = (TalvaTia.Parasolid.Topology.Shell)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.ShellOrBody"))
                    {
                        TalvaTia.Parasolid.Topology.ShellOrBody a = (TalvaTia.Parasolid.Topology.ShellOrBody)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.Vertex"))
                    {
                        TalvaTia.Parasolid.Topology.Vertex a = (TalvaTia.Parasolid.Topology.Vertex)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                    else if (strDataType.Equals("TalvaTia.Parasolid.Topology.World"))
                    {
                        TalvaTia.Parasolid.Topology.World a = (TalvaTia.Parasolid.Topology.World)wk;
                        if (a.Index == no)
                        {
                            wkObj = a;
                            break;
                        }
                    }
                }
            }
            // Null here means a full pass found no element with both the requested type name and
            // index.
            return wkObj;
        }
        /// <summary>
        /// Collects every record whose Index equals no, in list order, into a new DataList; the
        /// record type is not part of the key. If a Face and an Edge both have Index 12, both come
        /// back. Unlike GetData(string, int), index 0 is searched like any other value. Adding to
        /// or clearing the returned list leaves this list unchanged.
        /// </summary>
        public DataList GetDataList(int no)
        {
            DataList dtNew = new DataList();
            foreach (object wk in this)
            {
                // Computed once per element and reused by every comparison in the chain below.
                string str = wk.GetType().ToString();
                // Elements are held as object, so Index can only be read after casting to the
                // concrete class. That is why the chain needs one branch per type name; an element
                // whose type appears in no branch is never returned, whatever its index.
                if (str.Equals("TalvaTia.Parasolid.AssociatedData.AttDefId"))
                {
                    TalvaTia.Parasolid.AssociatedData.AttDefId a = (TalvaTia.Parasolid.AssociatedData.AttDefId)wk;
                    if (a.Index == no)
                    {
                        // No break here: the scan continues to the end so that every match is
                        // gathered, not just the first.
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.AttribDef"))
                {
                    TalvaTia.Parasolid.AssociatedData.AttribDef a = (TalvaTia.Parasolid.AssociatedData.AttribDef)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.AttributePs"))
                {
                    TalvaTia.Parasolid.AssociatedData.AttributePs a = (TalvaTia.Parasolid.AssociatedData.AttributePs)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.AttributeOwnerU"))
                {
                    TalvaTia.Parasolid.AssociatedData.AttributeOwnerU a = (TalvaTia.Parasolid.AssociatedData.AttributeOwnerU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.AxisValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.AxisValues a = (TalvaTia.Parasolid.AssociatedData.AxisValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.CharValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.CharValues a = (TalvaTia.Parasolid.AssociatedData.CharValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.DirectionValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.DirectionValues a = (TalvaTia.Parasolid.AssociatedData.DirectionValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.FieldName"))
                {
                    TalvaTia.Parasolid.AssociatedData.FieldName a = (TalvaTia.Parasolid.AssociatedData.FieldName)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.FieldNames"))
                {
                    TalvaTia.Parasolid.AssociatedData.FieldNames a = (TalvaTia.Parasolid.AssociatedData.FieldNames)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.FieldValuesU"))
                {
                    TalvaTia.Parasolid.AssociatedData.FieldValuesU a = (TalvaTia.Parasolid.AssociatedData.FieldValuesU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.Group"))
                {
                    TalvaTia.Parasolid.AssociatedData.Group a = (TalvaTia.Parasolid.AssociatedData.Group)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.GroupMember"))
                {
                    TalvaTia.Parasolid.AssociatedData.GroupMember a = (TalvaTia.Parasolid.AssociatedData.GroupMember)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.IntValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.IntValues a = (TalvaTia.Parasolid.AssociatedData.IntValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.LisBlock"))
                {
                    // The name compared is "LisBlock", but the cast and the Index read go through
                    // LisBlockU, matching the GetData(string, int) branch for the same name.
                    TalvaTia.Parasolid.AssociatedData.LisBlockU a = (TalvaTia.Parasolid.AssociatedData.LisBlockU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.List"))
                {
                    TalvaTia.Parasolid.AssociatedData.List a = (TalvaTia.Parasolid.AssociatedData.List)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.ListOwner"))
                {
                    TalvaTia.Parasolid.AssociatedData.ListOwnerU a = (TalvaTia.Parasolid.AssociatedData.ListOwnerU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.LisType"))
                {
                    TalvaTia.Parasolid.AssociatedData.LisType a = (TalvaTia.Parasolid.AssociatedData.LisType)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.MemberOfGroup"))
                {
                    TalvaTia.Parasolid.AssociatedData.MemberOfGroup a = (TalvaTia.Parasolid.AssociatedData.MemberOfGroup)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.PointerLisBlock"))
                {
                    TalvaTia.Parasolid.AssociatedData.PointerLisBlock a = (TalvaTia.Parasolid.AssociatedData.PointerLisBlock)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.PointValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.PointValues a = (TalvaTia.Parasolid.AssociatedData.PointValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.RealValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.RealValues a = (TalvaTia.Parasolid.AssociatedData.RealValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.TagValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.TagValues a = (TalvaTia.Parasolid.AssociatedData.TagValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.UnicodeValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.UnicodeValues a = (TalvaTia.Parasolid.AssociatedData.UnicodeValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.AssociatedData.VectorValues"))
                {
                    TalvaTia.Parasolid.AssociatedData.VectorValues a = (TalvaTia.Parasolid.AssociatedData.VectorValues)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.AnyCurve"))
                {
                    TalvaTia.Parasolid.Geometry.AnyCurve a = (TalvaTia.Parasolid.Geometry.AnyCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.AnySurf"))
                {
                    TalvaTia.Parasolid.Geometry.AnySurf a = (TalvaTia.Parasolid.Geometry.AnySurf)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.BCurve"))
                {
                    TalvaTia.Parasolid.Geometry.BCurve a = (TalvaTia.Parasolid.Geometry.BCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.BlendBound"))
                {
                    TalvaTia.Parasolid.Geometry.BlendBound a = (TalvaTia.Parasolid.Geometry.BlendBound)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.BlendedEdge"))
                {
                    TalvaTia.Parasolid.Geometry.BlendedEdge a = (TalvaTia.Parasolid.Geometry.BlendedEdge)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.BSplineVertices"))
                {
                    TalvaTia.Parasolid.Geometry.BSplineVertices a = (TalvaTia.Parasolid.Geometry.BSplineVertices)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.BSurface"))
                {
                    TalvaTia.Parasolid.Geometry.BSurface a = (TalvaTia.Parasolid.Geometry.BSurface)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Chart"))
                {
                    TalvaTia.Parasolid.Geometry.Chart a = (TalvaTia.Parasolid.Geometry.Chart)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Circle"))
                {
                    TalvaTia.Parasolid.Geometry.Circle a = (TalvaTia.Parasolid.Geometry.Circle)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Cone"))
                {
                    TalvaTia.Parasolid.Geometry.Cone a = (TalvaTia.Parasolid.Geometry.Cone)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.CurveU"))
                {
                    TalvaTia.Parasolid.Geometry.CurveU a = (TalvaTia.Parasolid.Geometry.CurveU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.CurveData"))
                {
                    TalvaTia.Parasolid.Geometry.CurveData a = (TalvaTia.Parasolid.Geometry.CurveData)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Cylinder"))
                {
                    TalvaTia.Parasolid.Geometry.Cylinder a = (TalvaTia.Parasolid.Geometry.Cylinder)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Ellipse"))
                {
                    TalvaTia.Parasolid.Geometry.Ellipse a = (TalvaTia.Parasolid.Geometry.Ellipse)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.ExtPeData"))
                {
                    TalvaTia.Parasolid.Geometry.ExtPeData a = (TalvaTia.Parasolid.Geometry.ExtPeData)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.GeometricOwner"))
                {
                    TalvaTia.Parasolid.Geometry.GeometricOwner a = (TalvaTia.Parasolid.Geometry.GeometricOwner)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Geometry"))
                {
                    TalvaTia.Parasolid.Geometry.GeometryU a = (TalvaTia.Parasolid.Geometry.GeometryU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.HelixCuForm"))
                {
                    TalvaTia.Parasolid.Geometry.HelixCuForm a = (TalvaTia.Parasolid.Geometry.HelixCuForm)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.HerixSuForm"))
                {
                    TalvaTia.Parasolid.Geometry.HerixSuForm a = (TalvaTia.Parasolid.Geometry.HerixSuForm)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Hvec"))
                {
                    TalvaTia.Parasolid.Geometry.Hvec a = (TalvaTia.Parasolid.Geometry.Hvec)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.InterSection"))
                {
                    TalvaTia.Parasolid.Geometry.InterSection a = (TalvaTia.Parasolid.Geometry.InterSection)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.IntPeData"))
                {
                    TalvaTia.Parasolid.Geometry.IntPeData a = (TalvaTia.Parasolid.Geometry.IntPeData)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.KnotMult"))
                {
                    TalvaTia.Parasolid.Geometry.KnotMult a = (TalvaTia.Parasolid.Geometry.KnotMult)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.KnotSet"))
                {
                    TalvaTia.Parasolid.Geometry.KnotSet a = (TalvaTia.Parasolid.Geometry.KnotSet)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Limit"))
                {
                    TalvaTia.Parasolid.Geometry.Limit a = (TalvaTia.Parasolid.Geometry.Limit)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Line"))
                {
                    TalvaTia.Parasolid.Geometry.Line a = (TalvaTia.Parasolid.Geometry.Line)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.NurbsCurve"))
                {
                    TalvaTia.Parasolid.Geometry.NurbsCurve a = (TalvaTia.Parasolid.Geometry.NurbsCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.NurbsSurf"))
                {
                    TalvaTia.Parasolid.Geometry.NurbsSurf a = (TalvaTia.Parasolid.Geometry.NurbsSurf)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.OffsetSurface"))
                {
                    TalvaTia.Parasolid.Geometry.OffsetSurface a = (TalvaTia.Parasolid.Geometry.OffsetSurface)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.PeCurve"))
                {
                    TalvaTia.Parasolid.Geometry.PeCurve a = (TalvaTia.Parasolid.Geometry.PeCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.PeData"))
                {
                    TalvaTia.Parasolid.Geometry.PeData a = (TalvaTia.Parasolid.Geometry.PeData)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.PeIntGeom"))
                {
                    TalvaTia.Parasolid.Geometry.PeIntGeom a = (TalvaTia.Parasolid.Geometry.PeIntGeom)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.PeSurf"))
                {
                    TalvaTia.Parasolid.Geometry.PeSurf a = (TalvaTia.Parasolid.Geometry.PeSurf)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Plane"))
                {
                    TalvaTia.Parasolid.Geometry.Plane a = (TalvaTia.Parasolid.Geometry.Plane)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Point"))
                {
                    TalvaTia.Parasolid.Geometry.Point a = (TalvaTia.Parasolid.Geometry.Point)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.PointOwner"))
                {
                    TalvaTia.Parasolid.Geometry.PointOwner a = (TalvaTia.Parasolid.Geometry.PointOwner)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.SpCurve"))
                {
                    TalvaTia.Parasolid.Geometry.SpCurve a = (TalvaTia.Parasolid.Geometry.SpCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Sphere"))
                {
                    TalvaTia.Parasolid.Geometry.Sphere a = (TalvaTia.Parasolid.Geometry.Sphere)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.SpunSurf"))
                {
                    TalvaTia.Parasolid.Geometry.SpunSurf a = (TalvaTia.Parasolid.Geometry.SpunSurf)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.SurfaceU"))
                {
                    TalvaTia.Parasolid.Geometry.SurfaceU a = (TalvaTia.Parasolid.Geometry.SurfaceU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.SurfaceData"))
                {
                    TalvaTia.Parasolid.Geometry.SurfaceData a = (TalvaTia.Parasolid.Geometry.SurfaceData)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.SweptSurf"))
                {
                    TalvaTia.Parasolid.Geometry.SweptSurf a = (TalvaTia.Parasolid.Geometry.SweptSurf)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.Torus"))
                {
                    TalvaTia.Parasolid.Geometry.Torus a = (TalvaTia.Parasolid.Geometry.Torus)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.TransForm"))
                {
                    TalvaTia.Parasolid.Geometry.TransForm a = (TalvaTia.Parasolid.Geometry.TransForm)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.TransFormOwner"))
                {
                    TalvaTia.Parasolid.Geometry.TransFormOwner a = (TalvaTia.Parasolid.Geometry.TransFormOwner)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Geometry.TrimmedCurve"))
                {
                    TalvaTia.Parasolid.Geometry.TrimmedCurve a = (TalvaTia.Parasolid.Geometry.TrimmedCurve)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.SchemaDefinition.AttribGroup"))
                {
                    TalvaTia.Parasolid.SchemaDefinition.AttribGroupU a = (TalvaTia.Parasolid.SchemaDefinition.AttribGroupU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.SchemaDefinition.CurveOwner"))
                {
                    TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU a = (TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.SchemaDefinition.SurfaceOwner"))
                {
                    TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU a = (TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Assembly"))
                {
                    TalvaTia.Parasolid.Topology.Assembly a = (TalvaTia.Parasolid.Topology.Assembly)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Body"))
                {
                    TalvaTia.Parasolid.Topology.Body a = (TalvaTia.Parasolid.Topology.Body)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Edge"))
                {
                    TalvaTia.Parasolid.Topology.Edge a = (TalvaTia.Parasolid.Topology.Edge)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Face"))
                {
                    TalvaTia.Parasolid.Topology.Face a = (TalvaTia.Parasolid.Topology.Face)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Fin"))
                {
                    TalvaTia.Parasolid.Topology.Fin a = (TalvaTia.Parasolid.Topology.Fin)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Instance"))
                {
                    TalvaTia.Parasolid.Topology.Instance a = (TalvaTia.Parasolid.Topology.Instance)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Key"))
                {
                    TalvaTia.Parasolid.Topology.Key a = (TalvaTia.Parasolid.Topology.Key)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Loop"))
                {
                    TalvaTia.Parasolid.Topology.Loop a = (TalvaTia.Parasolid.Topology.Loop)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Part"))
                {
                    TalvaTia.Parasolid.Topology.Part a = (TalvaTia.Parasolid.Topology.Part)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Region"))
                {
                    TalvaTia.Parasolid.Topology.Region a = (TalvaTia.Parasolid.Topology.Region)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Shell"))
                {
                    TalvaTia.Parasolid.Topology.Shell a = (TalvaTia.Parasolid.Topology.Shell)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.ShellOrBody"))
                {
                    TalvaTia.Parasolid.Topology.ShellOrBody a = (TalvaTia.Parasolid.Topology.ShellOrBody)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.Vertex"))
                {
                    TalvaTia.Parasolid.Topology.Vertex a = (TalvaTia.Parasolid.Topology.Vertex)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
                else if (str.Equals("TalvaTia.Parasolid.Topology.World"))
                {
                    TalvaTia.Parasolid.Topology.World a = (TalvaTia.Parasolid.Topology.World)wk;
                    if (a.Index == no)
                    {
                        dtNew.Add(a);
                    }
                }
            }
            // When nothing matches, this returns an empty DataList rather than null, so callers
            // test Count.
            return dtNew;

        }
        /// <summary>
        /// Looks a record up by index alone and returns the first match in load order. Unlike the
        /// two-argument overload, index 0 is searched rather than answered with ClsNonData. A miss
        /// shows a modal message box and then returns null, so the call blocks until the user
        /// dismisses it.
        /// </summary>
        public object GetData(int no)
        {
            // Builds the full match list even though only its first entry is used, so every call
            // scans the entire list.
            DataList dt = GetDataList(no);
            if (dt.Count == 0)
            {
                // For no = 42 the box reads "No = 42 Not Found". Because this runs during lookups,
                // a DataSet pass with several unmatched indexes shows one box per miss.
                MessageBox.Show("No = " + no.ToString() + " Not Found");
                return null;
            }
            // When several records share the index, the one loaded earliest is returned.
            return dt[0];
        }
        /// <summary>
        /// Same lookup as GetData(int) but without the message box, so a missing index returns null
        /// silently. It does not filter by type: it returns the first record of any listed type
        /// with that index.
        /// </summary>
        public object GetDataAttribDef(int no)
        {
            DataList dt = GetDataList( no);
            if (dt.Count == 0)
            {
                return null;
            }
            return dt[0];
        }

        /// <summary>
        /// Wraps whatever record has this index in a new AttribGroupU through Set; the kind of
        /// record is not checked here. A missing index still shows the GetData message box and then
        /// passes null to Set.
        /// </summary>
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU GetDataAttributeGroup(int no)
        {
            object wkAttDefID = GetData( no);
            TalvaTia.Parasolid.SchemaDefinition.AttribGroupU wkAttrDefID = new AttribGroupU();
            wkAttrDefID.Set(wkAttDefID);
            return wkAttrDefID;
        }
        /// <summary>
        /// Wraps the record with this index in a new FieldValuesU. The record is fetched by index
        /// only, so its type is whatever was loaded under that number.
        /// </summary>
        public TalvaTia.Parasolid.AssociatedData.FieldValuesU GetDataFieldValueU(int no)
        {
            object wkAttDef = GetData( no);
            TalvaTia.Parasolid.AssociatedData.FieldValuesU wkAttrDef = new FieldValuesU();
            wkAttrDef.Set(wkAttDef);
            return wkAttrDef;
        }
        /// <summary>
        /// Builds a CurveU around the record found by index. GetData(int) supplies the first record
        /// in load order with that index, so index clashes between record types decide what is
        /// wrapped.
        /// </summary>
        public TalvaTia.Parasolid.Geometry.CurveU GetDataCurveU(int no)
        {
            object wkCurve = GetData( no);
            TalvaTia.Parasolid.Geometry.CurveU wkCurveU = new CurveU();
            wkCurveU.Set(wkCurve);
            return wkCurveU;
        }
        /// <summary>
        /// Wraps the indexed record in a new CurveOwnerU. A fresh wrapper is created on each call,
        /// so two calls with the same index return two distinct CurveOwnerU objects around the same
        /// record.
        /// </summary>
        public TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU GetDataCurveOwnerU(int no)
        {
            object wkObj = GetData( no);
            TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU wkCurveOwnerU = new CurveOwnerU();
            wkCurveOwnerU.Set(wkObj);
            return wkCurveOwnerU;
        }
        /// <summary>
        /// Wraps the indexed record in a new AttributeOwnerU. The message box and null from
        /// GetData(int) reach this Set unchanged when the index is absent.
        /// </summary>
        public TalvaTia.Parasolid.AssociatedData.AttributeOwnerU GetDataAttributeOwnerU(int no)
        {
            object wkObj = GetData( no);
            TalvaTia.Parasolid.AssociatedData.AttributeOwnerU wkAttributeOwnerU = new AttributeOwnerU();
            wkAttributeOwnerU.Set(wkObj);
            return wkAttributeOwnerU;
        }
        /// <summary>
        /// Wraps the indexed record in a new GeometryU. It searches by index alone, so index 0 is
        /// looked up rather than returning ClsNonData.
        /// </summary>
        public TalvaTia.Parasolid.Geometry.GeometryU GetDataGeometryU(int no)
        {
            object wkObj = GetData( no);
            TalvaTia.Parasolid.Geometry.GeometryU wkGeometryU = new GeometryU();
            wkGeometryU.Set(wkObj);
            return wkGeometryU;
        }
        /// <summary>
        /// Wraps the indexed record in a new SurfaceU; the lookup path is the same as for
        /// GetDataCurveU.
        /// </summary>
        public TalvaTia.Parasolid.Geometry.SurfaceU GetDataSurfaceU(int no)
        {
            object wkObj = GetData( no);
            TalvaTia.Parasolid.Geometry.SurfaceU wkSurfaceU = new SurfaceU();
            wkSurfaceU.Set(wkObj);
            return wkSurfaceU;
        }
        /// <summary>
        /// Wraps the indexed record in a new SurfaceOwnerU, the last of the U-wrapper helpers built
        /// on GetData(int).
        /// </summary>
        public TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU GetDataSurfaceOwnerU(int no)
        {
            object wkObj = GetData(no);
            TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU wkSurfaceOwnerU = new SurfaceOwnerU();
            wkSurfaceOwnerU.Set(wkObj);
            return wkSurfaceOwnerU;
        }
        /// <summary>
        /// Returns every element whose full type name equals strData, in list order, without
        /// reading Index. The name must be complete, for example
        /// "TalvaTia.Parasolid.Topology.Face"; a short name or a DataSet report label matches
        /// nothing. The comparison is case-sensitive and does not include subclasses.
        /// </summary>
        public DataList GetList(string strData)
        {
            DataList dtNew = new DataList();
            foreach (object wk in this)
            {
                string str = wk.GetType().ToString();
                if (str.Equals(strData))
                {
                    dtNew.Add(wk);
                }
            }
            // When no type matches, this returns an empty DataList rather than null.
            return dtNew;
        }
    }
}
