/*
 * Looks up one parsed model element by its runtime type name and its Index value. Elements holds a
 * string constant for each element class in the AssociatedData, Geometry, SchemaDefinition and
 * Topology namespaces, each matching the class its branch in GetData casts to. GetData takes one
 * of these strings, a DataList and a number, and walks the list in enumeration order. It keeps
 * only entries whose runtime type name equals the string, casts each to the named class, and
 * returns the first whose Index equals the number, or null when none does. The class holds no
 * state, so calls need no particular order.
 */
namespace TalvaTia.Parasolid 
{
	
	/// <summary>
	/// Elements has no instance fields, only constants and GetData, so one instance can serve any
	/// number of lookups. GetData is not static, so it still has to be called on an instance.
	/// </summary>
	public class Elements 
	{
		/// <summary>
		/// The constants from here to strVectorValues name AssociatedData classes. Each value is
		/// passed to GetData as strDataType. It must equal, character for character, the runtime
		/// type name of the entries it is meant to find.
		/// </summary>
		public const string strAttDefId = "TalvaTia.Parasolid.AssociatedData.AttDefId";
		public const string strAttribDef = "TalvaTia.Parasolid.AssociatedData.AttribDef";
		/// <summary>
		/// The value ends in AttributePs, so a lookup with strAttribute finds AttributePs objects,
		/// and GetData casts to that class.
		/// </summary>
		public const string strAttribute = "TalvaTia.Parasolid.AssociatedData.AttributePs";
		/// <summary>
		/// Here the field name drops the trailing U that the value and the cast class keep.
		/// strFieldValues, strLisBlock and strListOwner follow the same pattern, so the value and
		/// not the field name decides which class is found.
		/// </summary>
		public const string strAttributeOwner = "TalvaTia.Parasolid.AssociatedData.AttributeOwnerU";
		public const string strAxisValues = "TalvaTia.Parasolid.AssociatedData.AxisValues";
		public const string strCharValues = "TalvaTia.Parasolid.AssociatedData.CharValues";
		public const string strDirectionValues = "TalvaTia.Parasolid.AssociatedData.DirectionValues";
		public const string strFieldName = "TalvaTia.Parasolid.AssociatedData.FieldName";
		public const string strFieldNames = "TalvaTia.Parasolid.AssociatedData.FieldNames";
		public const string strFieldValues = "TalvaTia.Parasolid.AssociatedData.FieldValuesU";
		public const string strGroup = "TalvaTia.Parasolid.AssociatedData.Group";
		public const string strGroupMember = "TalvaTia.Parasolid.AssociatedData.GroupMember";
		public const string strIntValues = "TalvaTia.Parasolid.AssociatedData.IntValues";
		public const string strLisBlock = "TalvaTia.Parasolid.AssociatedData.LisBlockU";
		public const string strList = "TalvaTia.Parasolid.AssociatedData.List";
		public const string strListOwner = "TalvaTia.Parasolid.AssociatedData.ListOwnerU";
		public const string strLisType = "TalvaTia.Parasolid.AssociatedData.LisType";
		public const string strMemberOfGroup = "TalvaTia.Parasolid.AssociatedData.MemberOfGroup";
		public const string strPointerLisBlock = "TalvaTia.Parasolid.AssociatedData.PointerLisBlock";
		public const string strPointValues = "TalvaTia.Parasolid.AssociatedData.PointValues";
		public const string strRealValues = "TalvaTia.Parasolid.AssociatedData.RealValues";
		public const string strTagValues = "TalvaTia.Parasolid.AssociatedData.TagValues";
		public const string strUnicodeValues = "TalvaTia.Parasolid.AssociatedData.UnicodeValues";
		public const string strVectorValues = "TalvaTia.Parasolid.AssociatedData.VectorValues";
		/// <summary>
		/// The constants from strAnyCurve to strTrimmedCurve name Geometry classes. strCurve and
		/// strSurface carry values ending in CurveU and SurfaceU, so the trailing U is part of the
		/// name GetData compares against.
		/// </summary>
		public const string strAnyCurve = "TalvaTia.Parasolid.Geometry.AnyCurve";
		public const string strAnySurf = "TalvaTia.Parasolid.Geometry.AnySurf";
		public const string strBCurve = "TalvaTia.Parasolid.Geometry.BCurve";
		public const string strBlendBound = "TalvaTia.Parasolid.Geometry.BlendBound";
		public const string strBlendedEdge = "TalvaTia.Parasolid.Geometry.BlendedEdge";
		public const string strBSplineVertices = "TalvaTia.Parasolid.Geometry.BSplineVertices";
		public const string strBSurface = "TalvaTia.Parasolid.Geometry.BSurface";
		public const string strChart = "TalvaTia.Parasolid.Geometry.Chart";
		public const string strCircle = "TalvaTia.Parasolid.Geometry.Circle";
		public const string strCone = "TalvaTia.Parasolid.Geometry.Cone";
		public const string strCurve = "TalvaTia.Parasolid.Geometry.CurveU";
		public const string strCurveData = "TalvaTia.Parasolid.Geometry.CurveData";
		public const string strCylinder = "TalvaTia.Parasolid.Geometry.Cylinder";
		public const string strEllipse = "TalvaTia.Parasolid.Geometry.Ellipse";
		public const string strExtPeData = "TalvaTia.Parasolid.Geometry.ExtPeData";
		public const string strGeometricOwner = "TalvaTia.Parasolid.Geometry.GeometricOwner";
		public const string strGeometry = "TalvaTia.Parasolid.Geometry.GeometryU";
		public const string strHelixCuForm = "TalvaTia.Parasolid.Geometry.HelixCuForm";
		public const string strHerixSuForm = "TalvaTia.Parasolid.Geometry.HerixSuForm";
		public const string strHvec = "TalvaTia.Parasolid.Geometry.Hvec";
		public const string strInterSection = "TalvaTia.Parasolid.Geometry.InterSection";
		public const string strIntPeData = "TalvaTia.Parasolid.Geometry.IntPeData";
		public const string strKnotMult = "TalvaTia.Parasolid.Geometry.KnotMult";
		public const string strKnotSet = "TalvaTia.Parasolid.Geometry.KnotSet";
		public const string strLimit = "TalvaTia.Parasolid.Geometry.Limit";
		public const string strLine = "TalvaTia.Parasolid.Geometry.Line";
		public const string strNurbsCurve = "TalvaTia.Parasolid.Geometry.NurbsCurve";
		public const string strNurbsSurf = "TalvaTia.Parasolid.Geometry.NurbsSurf";
		public const string strOffsetSurface = "TalvaTia.Parasolid.Geometry.OffsetSurface";
		public const string strPeCurve = "TalvaTia.Parasolid.Geometry.PeCurve";
		public const string strPeData = "TalvaTia.Parasolid.Geometry.PeData";
		public const string strPeIntGeom = "TalvaTia.Parasolid.Geometry.PeIntGeom";
		public const string strPeSurf = "TalvaTia.Parasolid.Geometry.PeSurf";
		public const string strPlane = "TalvaTia.Parasolid.Geometry.Plane";
		public const string strPoint = "TalvaTia.Parasolid.Geometry.Point";
		public const string strPointOwner = "TalvaTia.Parasolid.Geometry.PointOwner";
		public const string strSpCurve = "TalvaTia.Parasolid.Geometry.SpCurve";
		public const string strSphere = "TalvaTia.Parasolid.Geometry.Sphere";
		public const string strSpunSurf = "TalvaTia.Parasolid.Geometry.SpunSurf";
		public const string strSurface = "TalvaTia.Parasolid.Geometry.SurfaceU";
		public const string strSurfaceData = "TalvaTia.Parasolid.Geometry.SurfaceData";
		public const string strSweptSurf = "TalvaTia.Parasolid.Geometry.SweptSurf";
		public const string strTorus = "TalvaTia.Parasolid.Geometry.Torus";
		public const string strTransForm = "TalvaTia.Parasolid.Geometry.TransForm";
		public const string strTransFormOwner = "TalvaTia.Parasolid.Geometry.TransFormOwner";
		public const string strTrimmedCurve = "TalvaTia.Parasolid.Geometry.TrimmedCurve";
		/// <summary>
		/// These three name SchemaDefinition classes. GetData tests them after every Geometry
		/// constant and before the Topology ones. At most one constant can equal a given
		/// strDataType, so the order of the tests changes no result.
		/// </summary>
		public const string strAttribGroup = "TalvaTia.Parasolid.SchemaDefinition.AttribGroupU";
		public const string strCurveOwner = "TalvaTia.Parasolid.SchemaDefinition.CurveOwnerU";
		public const string strSurfaceOwner = "TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU";
		/// <summary>
		/// The constants from strAssembly to strWorld name Topology classes, and their values carry
		/// no suffix; for example, strBody is the Topology namespace name followed by Body.
		/// </summary>
		public const string strAssembly = "TalvaTia.Parasolid.Topology.Assembly";
		public const string strBody = "TalvaTia.Parasolid.Topology.Body";
		public const string strEdge = "TalvaTia.Parasolid.Topology.Edge";
		public const string strFace = "TalvaTia.Parasolid.Topology.Face";
		public const string strFin = "TalvaTia.Parasolid.Topology.Fin";
		public const string strInstance = "TalvaTia.Parasolid.Topology.Instance";
		public const string strKey = "TalvaTia.Parasolid.Topology.Key";
		public const string strLoop = "TalvaTia.Parasolid.Topology.Loop";
		public const string strPart = "TalvaTia.Parasolid.Topology.Part";
		public const string strRegion = "TalvaTia.Parasolid.Topology.Region";
		public const string strShell = "TalvaTia.Parasolid.Topology.Shell";
		public const string strShellOrBody = "TalvaTia.Parasolid.Topology.ShellOrBody";
		public const string strVertex = "TalvaTia.Parasolid.Topology.Vertex";
		public const string strWorld = "TalvaTia.Parasolid.Topology.World";
		/// <summary>
		/// Returns the first entry in dList's enumeration order that is of the type named by
		/// strDataType and whose Index equals no, or null if there is none. The result is typed
		/// object, so callers cast it to the class the constant names. Example: a list holding a
		/// Face with Index 3, a Body with Index 7 and a Face with Index 7, searched with strFace
		/// and 7, returns the third entry. A null dList makes the foreach throw
		/// NullReferenceException.
		/// </summary>
		public object GetData(DataList dList, string strDataType, int no) 
		{
			// ret ends up null before the loop and changes only on a match. An empty list, a
			// string that names no entry's type, or a number that no Index carries all return
			// null.
			object ret = new object();
			ret = null;
			// Enumeration order settles duplicates. If two entries of one type share an Index,
			// break returns the one seen first. A null entry in the list would make
			// entry.GetType() throw NullReferenceException before any comparison.
			foreach (object entry in dList) 
			{
				// This filter runs first, so each cast below only ever sees an object whose
				// runtime type name is already strDataType. String == is an ordinal,
				// case-sensitive comparison, so "talvatia.parasolid.topology.body" would not
				// match.
				if (entry.GetType().ToString() == strDataType) 
				{
					// strDataType does not change during the loop, so every entry that passes the
					// filter above falls into the same branch. The chain is still re-evaluated per
					// entry. A strDataType that matches some entry's type name but none of these
					// constants enters no branch, so such entries are skipped and the result stays
					// null.
					if (strDataType.Equals(strAttDefId)) 
					{
						// Every branch follows the same three steps: cast to the class named in
						// the constant, compare its Index with no, and on equality store the
						// element and leave the loop. Only the class differs from branch to
						// branch.
						AssociatedData.AttDefId element = (AssociatedData.AttDefId) entry;
						// no is compared exactly as given, with no range check. A number that no
						// element of this type carries, negative or not, just lets the loop run to
						// the end.
						if (element.Index == no) 
						{
							// element is stored as object, so the specific class of the cast is
							// lost in the return value.
							ret = element;
							// break ends the foreach itself, not just this if. Entries after the
							// first match are never examined, even if they share the same Index.
							break;
						}
					}
					else if (strDataType.Equals(strAttribDef)) 
					{
						AssociatedData.AttribDef element = (AssociatedData.AttribDef) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAttribute)) 
					{
						AssociatedData.AttributePs element = (AssociatedData.AttributePs) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAttributeOwner)) 
					{
						AssociatedData.AttributeOwnerU element = (AssociatedData.AttributeOwnerU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAxisValues)) 
					{
						AssociatedData.AxisValues element = (AssociatedData.AxisValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCharValues)) 
					{
						AssociatedData.CharValues element = (AssociatedData.CharValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strDirectionValues)) 
					{
						AssociatedData.DirectionValues element = (AssociatedData.DirectionValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strFieldName)) 
					{
						AssociatedData.FieldName element = (AssociatedData.FieldName) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strFieldNames)) 
					{
						AssociatedData.FieldNames element = (AssociatedData.FieldNames) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strFieldValues)) 
					{
						// strFieldValues finds FieldValuesU entries. A FieldName or FieldNames
						// entry never reaches this branch, because each has its own type name and
						// constant.
						AssociatedData.FieldValuesU element = (AssociatedData.FieldValuesU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strGroup)) 
					{
						AssociatedData.Group element = (AssociatedData.Group) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strGroupMember)) 
					{
						AssociatedData.GroupMember element = (AssociatedData.GroupMember) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strIntValues)) 
					{
						AssociatedData.IntValues element = (AssociatedData.IntValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strLisBlock)) 
					{
						// The class cast here is the one named in its constant, including the
						// trailing U. This branch runs only when the runtime type name and the
						// constant value are equal.
						AssociatedData.LisBlockU element = (AssociatedData.LisBlockU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strList)) 
					{
						AssociatedData.List element = (AssociatedData.List) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strListOwner)) 
					{
						AssociatedData.ListOwnerU element = (AssociatedData.ListOwnerU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strLisType)) 
					{
						// LisType and LisBlockU lookups are kept apart by their full type names. A
						// LisType search never returns a block entry even when both share an
						// Index.
						AssociatedData.LisType element = (AssociatedData.LisType) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strMemberOfGroup)) 
					{
						AssociatedData.MemberOfGroup element = (AssociatedData.MemberOfGroup) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPointerLisBlock)) 
					{
						// PointerLisBlock is a separate class from LisBlockU. A strLisBlock lookup
						// does not return PointerLisBlock entries, because the whole type name
						// must be equal, not just its ending.
						AssociatedData.PointerLisBlock element = (AssociatedData.PointerLisBlock) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPointValues)) 
					{
						AssociatedData.PointValues element = (AssociatedData.PointValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strRealValues)) 
					{
						AssociatedData.RealValues element = (AssociatedData.RealValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strTagValues)) 
					{
						AssociatedData.TagValues element = (AssociatedData.TagValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strUnicodeValues)) 
					{
						AssociatedData.UnicodeValues element = (AssociatedData.UnicodeValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strVectorValues)) 
					{
						AssociatedData.VectorValues element = (AssociatedData.VectorValues) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAnyCurve)) 
					{
						// From here the branches handle Geometry classes with the same cast,
						// compare and break steps. A Geometry lookup runs through all 24
						// AssociatedData tests for each entry that passes the filter before it
						// reaches its own branch.
						Geometry.AnyCurve element = (Geometry.AnyCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAnySurf)) 
					{
						Geometry.AnySurf element = (Geometry.AnySurf) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBCurve)) 
					{
						Geometry.BCurve element = (Geometry.BCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBlendBound)) 
					{
						Geometry.BlendBound element = (Geometry.BlendBound) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBlendedEdge)) 
					{
						Geometry.BlendedEdge element = (Geometry.BlendedEdge) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBSplineVertices)) 
					{
						Geometry.BSplineVertices element = (Geometry.BSplineVertices) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBSurface)) 
					{
						Geometry.BSurface element = (Geometry.BSurface) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strChart)) 
					{
						Geometry.Chart element = (Geometry.Chart) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCircle)) 
					{
						Geometry.Circle element = (Geometry.Circle) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCone)) 
					{
						Geometry.Cone element = (Geometry.Cone) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCurve)) 
					{
						// The filter uses GetType, which gives the entry's actual class. An entry
						// whose class is derived from CurveU has a different type name and is
						// skipped, even though this cast would accept it, so only exact CurveU
						// objects are found.
						Geometry.CurveU element = (Geometry.CurveU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCurveData)) 
					{
						Geometry.CurveData element = (Geometry.CurveData) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCylinder)) 
					{
						Geometry.Cylinder element = (Geometry.Cylinder) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strEllipse)) 
					{
						Geometry.Ellipse element = (Geometry.Ellipse) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strExtPeData)) 
					{
						Geometry.ExtPeData element = (Geometry.ExtPeData) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strGeometricOwner)) 
					{
						Geometry.GeometricOwner element = (Geometry.GeometricOwner) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strGeometry)) 
					{
						// The cast type here is the one named in its constant, including the
						// trailing U. It is reached only if the two names agree at runtime.
						Geometry.GeometryU element = (Geometry.GeometryU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strHelixCuForm)) 
					{
						Geometry.HelixCuForm element = (Geometry.HelixCuForm) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strHerixSuForm)) 
					{
						Geometry.HerixSuForm element = (Geometry.HerixSuForm) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strHvec)) 
					{
						Geometry.Hvec element = (Geometry.Hvec) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strInterSection)) 
					{
						Geometry.InterSection element = (Geometry.InterSection) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strIntPeData)) 
					{
						Geometry.IntPeData element = (Geometry.IntPeData) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strKnotMult)) 
					{
						Geometry.KnotMult element = (Geometry.KnotMult) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strKnotSet)) 
					{
						Geometry.KnotSet element = (Geometry.KnotSet) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strLimit)) 
					{
						Geometry.Limit element = (Geometry.Limit) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strLine)) 
					{
						Geometry.Line element = (Geometry.Line) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strNurbsCurve)) 
					{
						Geometry.NurbsCurve element = (Geometry.NurbsCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strNurbsSurf)) 
					{
						Geometry.NurbsSurf element = (Geometry.NurbsSurf) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strOffsetSurface)) 
					{
						Geometry.OffsetSurface element = (Geometry.OffsetSurface) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPeCurve)) 
					{
						Geometry.PeCurve element = (Geometry.PeCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPeData)) 
					{
						// strPeData matches only entries whose type name is exactly the PeData
						// name. ExtPeData and IntPeData entries are found only through their own
						// constants.
						Geometry.PeData element = (Geometry.PeData) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPeIntGeom)) 
					{
						Geometry.PeIntGeom element = (Geometry.PeIntGeom) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPeSurf)) 
					{
						Geometry.PeSurf element = (Geometry.PeSurf) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPlane)) 
					{
						Geometry.Plane element = (Geometry.Plane) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPoint)) 
					{
						Geometry.Point element = (Geometry.Point) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPointOwner)) 
					{
						Geometry.PointOwner element = (Geometry.PointOwner) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSpCurve)) 
					{
						Geometry.SpCurve element = (Geometry.SpCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSphere)) 
					{
						Geometry.Sphere element = (Geometry.Sphere) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSpunSurf)) 
					{
						Geometry.SpunSurf element = (Geometry.SpunSurf) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSurface)) 
					{
						// As with CurveU, only entries whose exact class is SurfaceU pass the
						// filter. SurfaceData entries are a separate type with their own constant,
						// strSurfaceData.
						Geometry.SurfaceU element = (Geometry.SurfaceU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSurfaceData)) 
					{
						Geometry.SurfaceData element = (Geometry.SurfaceData) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSweptSurf)) 
					{
						Geometry.SweptSurf element = (Geometry.SweptSurf) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strTorus)) 
					{
						Geometry.Torus element = (Geometry.Torus) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strTransForm)) 
					{
						// A TransForm lookup does not return TransFormOwner entries. They are
						// searched with strTransFormOwner in the next branch.
						Geometry.TransForm element = (Geometry.TransForm) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strTransFormOwner)) 
					{
						Geometry.TransFormOwner element = (Geometry.TransFormOwner) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strTrimmedCurve)) 
					{
						Geometry.TrimmedCurve element = (Geometry.TrimmedCurve) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAttribGroup)) 
					{
						// Schema-definition entries are cast to classes with a trailing U, and
						// their constant values include it.
						SchemaDefinition.AttribGroupU element = (SchemaDefinition.AttribGroupU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strCurveOwner)) 
					{
						SchemaDefinition.CurveOwnerU element = (SchemaDefinition.CurveOwnerU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strSurfaceOwner)) 
					{
						SchemaDefinition.SurfaceOwnerU element = (SchemaDefinition.SurfaceOwnerU) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strAssembly)) 
					{
						// From here the branches handle Topology classes. Their constants have no
						// U suffix, so the type name compared is the namespace plus the plain
						// class name.
						Topology.Assembly element = (Topology.Assembly) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strBody)) 
					{
						// For example, GetData(list, Elements.strBody, 2) reaches this branch for
						// each Body entry. It casts each one and returns the first whose Index is
						// 2; Shell or ShellOrBody entries never get past the filter.
						Topology.Body element = (Topology.Body) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strEdge)) 
					{
						Topology.Edge element = (Topology.Edge) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strFace)) 
					{
						Topology.Face element = (Topology.Face) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strFin)) 
					{
						Topology.Fin element = (Topology.Fin) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strInstance)) 
					{
						Topology.Instance element = (Topology.Instance) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strKey)) 
					{
						Topology.Key element = (Topology.Key) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strLoop)) 
					{
						Topology.Loop element = (Topology.Loop) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strPart)) 
					{
						Topology.Part element = (Topology.Part) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strRegion)) 
					{
						Topology.Region element = (Topology.Region) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strShell)) 
					{
						Topology.Shell element = (Topology.Shell) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strShellOrBody)) 
					{
						// Only entries whose own class is ShellOrBody are returned here. Shell and
						// Body entries are found through strShell and strBody, because the filter
						// compares whole type names.
						Topology.ShellOrBody element = (Topology.ShellOrBody) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strVertex)) 
					{
						Topology.Vertex element = (Topology.Vertex) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
					else if (strDataType.Equals(strWorld)) 
					{
						// strWorld is the last constant tested. Each entry that passes the filter
						// first fails 86 Equals tests before this branch compares its Index.
						Topology.World element = (Topology.World) entry;
						if (element.Index == no) 
						{
							ret = element;
							break;
						}
					}
				}
			}
			// The result is either null or the first matching element. A caller writing
			// (Topology.Face)GetData(list, Elements.strFace, 7) gets null back unchanged when
			// nothing matched, since a reference cast of null yields null.
			return ret;
		}
	}
}
