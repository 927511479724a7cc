using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// Sphere
	/// </summary>
	public class Sphere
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
		/// Cp
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Cp = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Axis
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Axis = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// rr
		/// </summary>
		public double rr = 0;
		/// <summary>
		/// AxsX
		/// </summary>
		public TalvaTia.Fig.ClsXYZ AxsX = new TalvaTia.Fig.ClsXYZ();
		public GeometricOwner pGeOwner = null;

		public Sphere() { }

		/// <summary>
		/// Reads fields 2 to 19, so the record needs at least 20 fields. This class has no SetData,
		/// so the p* links stay null here.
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
            this.Cp.x = TalvaTia.SYS.ClsValue.StrToDouble(val[10]);
            this.Cp.y = TalvaTia.SYS.ClsValue.StrToDouble(val[11]);
            this.Cp.z = TalvaTia.SYS.ClsValue.StrToDouble(val[12]);
            this.Axis.x = TalvaTia.SYS.ClsValue.StrToDouble(val[13]);
            this.Axis.y = TalvaTia.SYS.ClsValue.StrToDouble(val[14]);
            this.Axis.z = TalvaTia.SYS.ClsValue.StrToDouble(val[15]);
            // The radius sits between Axis and AxsX in the record, in field 16. Moving it shifts
            // every later field.
            this.rr = TalvaTia.SYS.ClsValue.StrToDouble(val[16]);
            this.AxsX.x = TalvaTia.SYS.ClsValue.StrToDouble(val[17]);
            this.AxsX.y = TalvaTia.SYS.ClsValue.StrToDouble(val[18]);
            this.AxsX.z = TalvaTia.SYS.ClsValue.StrToDouble(val[19]);
        }
	}
}
