using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// SweptSurf
	/// </summary>
	public class SweptSurf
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
		public int Section = 0;

		public CurveU pSection = null;
		/// <summary>
		/// Sweep
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Sweep = new ClsXYZ();
		/// <summary>
		/// Scale
		/// </summary>
		public double Scale = 0;

		public GeometricOwner pGeOwner = null;

		public SweptSurf() { }

		/// <summary>
		/// Reads fields 2 to 14, so the record needs at least 15 fields. This class has no SetData,
		/// so pSection and the other links stay null here.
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
            // Section is a reference number, read before the three Sweep components and Scale.
            this.Section = TalvaTia.SYS.ClsValue.StrToInt(val[10]);
            this.Sweep.x = TalvaTia.SYS.ClsValue.StrToDouble(val[11]);
            this.Sweep.y = TalvaTia.SYS.ClsValue.StrToDouble(val[12]);
            this.Sweep.z = TalvaTia.SYS.ClsValue.StrToDouble(val[13]);
            this.Scale = TalvaTia.SYS.ClsValue.StrToDouble(val[14]);
        }
	}
}
