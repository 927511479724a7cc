using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// SpunSurf
	/// </summary>
	public class SpunSurf
	{
		public int Index = 0;
		/// <summary>
		/// Index in original manager
		/// </summary>
		public int Id = 0;
		/// <summary>
		/// Attribute on this topological object
		/// </summary>
		public int Group = 0;

		public AttribGroupU pAtGroup = null;
		/// <summary>
		/// Owning object
		/// </summary>
		public int Owner = 0;

		public SurfaceOwnerU pOwner = null;
		/// <summary>
		/// Next surface in list (0 if this is the last)
		/// </summary>
		public int Next = 0;

		public SurfaceU pNext = null;
		/// <summary>
		/// Previous surface in list (0 if this is the first)
		/// </summary>
		public int Prev = 0;

		public SurfaceU pPrev = null;
		/// <summary>
		/// Underlying geometric owner surface or point (may be null)
		/// </summary>
		public int GeOwner = 0;
		/// <summary>
		/// Orientation of surface normal to face sence
		/// </summary>
		public char Sense = '+';
		/// <summary>
		/// Profile Surface Curve
		/// </summary>
		public int Profile = 0;

		public CurveU pProfile = null;
		/// <summary>
		/// Base
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Base = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Axis
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Axis = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Start
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Start = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// End
		/// </summary>
		public TalvaTia.Fig.ClsXYZ End = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// StartParam
		/// </summary>
		public double StartParam = 0;
		/// <summary>
		/// EndParam
		/// </summary>
		public double EndParam = 0;
		/// <summary>
		/// AxisX
		/// </summary>
		public TalvaTia.Fig.ClsXYZ AxisX = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Scale
		/// </summary>
		public double Scale = 0;

		public GeometricOwner pGeOwner = null;

		public SpunSurf() { }

		/// <summary>
		/// Reads fields 2 to 28, so the record needs at least 29 fields. This class has no SetData,
		/// so pProfile, pOwner and the other links stay null here.
		/// </summary>
		public void Set(String str)
        {
            String[] val = str.Split(',');
            this.Index = TalvaTia.SYS.ClsValue.StrToInt(val[2]);
            this.Id = TalvaTia.SYS.ClsValue.StrToInt(val[3]);
            this.Group = TalvaTia.SYS.ClsValue.StrToInt(val[4]);
            this.Owner = TalvaTia.SYS.ClsValue.StrToInt(val[5]);
            this.Next = TalvaTia.SYS.ClsValue.StrToInt(val[6]);
            this.Prev = TalvaTia.SYS.ClsValue.StrToInt(val[7]);
            this.GeOwner = TalvaTia.SYS.ClsValue.StrToInt(val[8]);
            // Only an exact "-" flips the sense. Anything else keeps '+'.
            if (val[9].Equals("-")) this.Sense = '-';
            // Profile is a reference number read as an integer, placed before the Base point in
            // the record.
            this.Profile = TalvaTia.SYS.ClsValue.StrToInt(val[10]);
            this.Base.x = TalvaTia.SYS.ClsValue.StrToDouble(val[11]);
            this.Base.y = TalvaTia.SYS.ClsValue.StrToDouble(val[12]);
            this.Base.z = TalvaTia.SYS.ClsValue.StrToDouble(val[13]);
            this.Axis.x = TalvaTia.SYS.ClsValue.StrToDouble(val[14]);
            this.Axis.y = TalvaTia.SYS.ClsValue.StrToDouble(val[15]);
            this.Axis.z = TalvaTia.SYS.ClsValue.StrToDouble(val[16]);
            this.Start.x = TalvaTia.SYS.ClsValue.StrToDouble(val[17]);
            this.Start.y = TalvaTia.SYS.ClsValue.StrToDouble(val[18]);
            this.Start.z = TalvaTia.SYS.ClsValue.StrToDouble(val[19]);
            this.End.x = TalvaTia.SYS.ClsValue.StrToDouble(val[20]);
            this.End.y = TalvaTia.SYS.ClsValue.StrToDouble(val[21]);
            this.End.z = TalvaTia.SYS.ClsValue.StrToDouble(val[22]);
            // StartParam and EndParam follow the End point and come before AxisX in the record.
            this.StartParam = TalvaTia.SYS.ClsValue.StrToDouble(val[23]);
            this.EndParam = TalvaTia.SYS.ClsValue.StrToDouble(val[24]);
            this.AxisX.x = TalvaTia.SYS.ClsValue.StrToDouble(val[25]);
            this.AxisX.y = TalvaTia.SYS.ClsValue.StrToDouble(val[26]);
            this.AxisX.z = TalvaTia.SYS.ClsValue.StrToDouble(val[27]);
            this.Scale = TalvaTia.SYS.ClsValue.StrToDouble(val[28]);
        }
	}
}
