using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// SpCurve of 3D and 2D curves on surface
	/// </summary>
	public class SpCurve
	{
		public int Index = 0;
		/// <summary>
		/// Index in original manager
		/// </summary>
		public int Id = 0;
		/// <summary>
		/// Attribute on this topological object
		/// </summary>
		public int AtGroup = 0;

		public AttribGroupU pAtGroup;
		/// <summary>
		/// Owning object
		/// </summary>
		public int Owner = 0;

		public CurveOwnerU pOwner;
		/// <summary>
		/// Next curve in list (0 if this is the last)
		/// </summary>
		public int Next = 0;

		public CurveU pNext;
		/// <summary>
		/// Previous curve in list (0 if this is the first)
		/// </summary>
		public int Prev = 0;

		public CurveU pPrev;
		/// <summary>
		/// GeOwner Underlying surface object
		/// </summary>
		public int GoOwner = 0;

		public GeometricOwner pGeOwner;
		/// <summary>
		/// Orientation of curve to face sence
		/// </summary>
		public char Sense = '+';
		public int Surface = 0;

		public SurfaceU pSurface;
		/// <summary>
		/// Nbs curve on surface
		/// </summary>
		public int bCurve = 0;
		public BCurve pBCurve;
		/// <summary>
		/// Original curve
		/// </summary>
		public int Original = 0;
		public CurveU pOriginal;
		/// <summary>
		/// Tolerance
		/// </summary>
		public double tol = 0;

		public SpCurve() { }

		/// <summary>
		/// Reads fields 2 to 13, so the record needs at least 14 fields.
		/// </summary>
		public void Set(String str)
        {
            String[] val = str.Split(',');
            this.Index = TalvaTia.SYS.ClsValue.StrToInt(val[2]);
            this.Id = TalvaTia.SYS.ClsValue.StrToInt(val[3]);
            this.AtGroup = TalvaTia.SYS.ClsValue.StrToInt(val[4]);
            this.Owner = TalvaTia.SYS.ClsValue.StrToInt(val[5]);
            this.Next = TalvaTia.SYS.ClsValue.StrToInt(val[6]);
            this.Prev = TalvaTia.SYS.ClsValue.StrToInt(val[7]);
            this.GoOwner = TalvaTia.SYS.ClsValue.StrToInt(val[8]);
            // Only an exact "-" flips the sense. Anything else keeps '+'.
            if (val[9].Equals("-")) this.Sense = '-';
            this.Surface = TalvaTia.SYS.ClsValue.StrToInt(val[10]);
            this.bCurve = TalvaTia.SYS.ClsValue.StrToInt(val[11]);
            this.Original = TalvaTia.SYS.ClsValue.StrToInt(val[12]);
            this.tol = TalvaTia.SYS.ClsValue.StrToDouble(val[13]);
        }

		/// <summary>
		/// Links the eight references to loaded objects. Call it after all referenced records exist
		/// in dList.
		/// </summary>
		public void SetData(DataList dList)
		{
			// All eight references must be zero or resolved. One miss leaves cnt at 7 and shows
			// the error.
			int cnt = 0;
			if (this.AtGroup == 0)
			{
				cnt++;
			}
			else
			{
				this.pAtGroup = dList.GetDataAttributeGroup(this.AtGroup);
				if (this.pAtGroup != null) cnt++;
			}

			if (this.Owner == 0)
			{
				cnt++;
			}
			else
			{
				this.pOwner = dList.GetDataCurveOwnerU(this.Owner);
				if (this.pOwner != null) cnt++;
			}

			if (this.Next == 0)
			{
				cnt++;
			}
			else
			{
				this.pNext = dList.GetDataCurveU(this.Next);
				if (this.pNext != null) cnt++;
			}

			if (this.Prev == 0)
			{
				cnt++;
			}
			else
			{
				this.pPrev = dList.GetDataCurveU(this.Prev);
				if (this.pPrev != null) cnt++;
			}

			if (this.GoOwner == 0)
			{
				cnt++;
			}
			else
			{
				this.pGeOwner = (GeometricOwner)dList.GetData(this.GoOwner);
				if (this.pGeOwner != null) cnt++;
			}

			if (this.Surface == 0)
			{
				cnt++;
			}
			else
			{
				this.pSurface = dList.GetDataSurfaceU(this.Surface);
				if (this.pSurface != null) cnt++;
			}

			if (this.bCurve == 0)
			{
				cnt++;
			}
			else
			{
				// The cast throws if the object under this number is not a BCurve.
				this.pBCurve = (BCurve)dList.GetData(this.bCurve);
				if (this.pBCurve != null) cnt++;
			}

			if (this.Original == 0)
			{
				cnt++;
			}
			else
			{
				// The cast throws if the object under this number is not a CurveU.
				this.pOriginal = (CurveU)dList.GetData(this.Original);
				if (this.pOriginal != null) cnt++;
			}

			if (cnt < 8)
			{
				MessageBox.Show("SpCurve Error");
			}
        }
	}
}
