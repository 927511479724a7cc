using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// Plane
	/// </summary>
	public class Plane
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
		/// <summary>
		/// Owning object
		/// </summary>
		public int Owner = 0;
		/// <summary>
		/// Next surface in list (0 if this is the last)
		/// </summary>
		public int Next = 0;
		/// <summary>
		/// Previous surface in list (0 if this is the first)
		/// </summary>
		public int Prev = 0;
		/// <summary>
		/// Underlying geometric owner
		/// </summary>
		public int GeOwner = 0;

		public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pGroup;

		public TalvaTia.Parasolid.SchemaDefinition.SurfaceOwnerU pOwner;

		public SurfaceU pNext;

		public SurfaceU pPrev;
		/// <summary>
		/// Orientation of surface normal to face sense
		/// </summary>
		public char Sence = '+';
		/// <summary>
		/// Pvec
		/// </summary>
		public TalvaTia.Fig.ClsXYZ pVec = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Nvec
		/// </summary>
		public TalvaTia.Fig.ClsXYZ nVec = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// xAxs
		/// </summary>
		public TalvaTia.Fig.ClsXYZ xAxs = new TalvaTia.Fig.ClsXYZ();
		/// <summary>
		/// Geometric owner
		/// </summary>
		public GeometricOwner pGeOwner = null;

		public Plane() { }

		/// <summary>
		/// Fills the reference numbers and vectors from one comma-separated record. Fields 0 and 1
		/// are not read here. The record needs at least 19 fields, or the indexing throws.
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
            // Only an exact "-" flips the sense. Any other text, including "+" or a blank, leaves
            // the default '+'.
            if (val[9].Equals("-")) this.Sence = '-';
            this.pVec.x = TalvaTia.SYS.ClsValue.StrToDouble(val[10]);
            this.pVec.y = TalvaTia.SYS.ClsValue.StrToDouble(val[11]);
            this.pVec.z = TalvaTia.SYS.ClsValue.StrToDouble(val[12]);
            this.nVec.x = TalvaTia.SYS.ClsValue.StrToDouble(val[13]);
            this.nVec.y = TalvaTia.SYS.ClsValue.StrToDouble(val[14]);
            this.nVec.z = TalvaTia.SYS.ClsValue.StrToDouble(val[15]);
            this.xAxs.x = TalvaTia.SYS.ClsValue.StrToDouble(val[16]);
            this.xAxs.y = TalvaTia.SYS.ClsValue.StrToDouble(val[17]);
            this.xAxs.z = TalvaTia.SYS.ClsValue.StrToDouble(val[18]);
        }

		/// <summary>
		/// Turns the stored reference numbers into linked objects. Call it only after every
		/// referenced record has been loaded, or the lookups cannot find them.
		/// </summary>
		public void SetData(DataList dList)
		{
			// Each of the five references counts once if it is zero (no link) or resolves to an
			// object. One unresolved reference leaves cnt at 4, which shows the error.
			int cnt = 0;
			if (this.Group == 0)
			{
				cnt++;
			}
			else
			{
				this.pGroup = dList.GetDataAttributeGroup(this.Group);
				if (this.pGroup != null) cnt++;
			}

			if (this.Owner == 0)
			{
				cnt++;
			}
			else
			{
				this.pOwner = dList.GetDataSurfaceOwnerU(this.Owner);
				if (this.pOwner != null) cnt++;
			}

			if (this.Next == 0)
			{
				cnt++;
			}
			else
			{
				this.pNext = dList.GetDataSurfaceU(this.Next);
				if (this.pNext != null) cnt++;
			}

			if (this.Prev == 0)
			{
				cnt++;
			}
			else
			{
				this.pPrev = dList.GetDataSurfaceU(this.Prev);
				if (this.pPrev != null) cnt++;
			}

			if (this.GeOwner == 0)
			{
				cnt++;
			}
			else
			{
				// The cast throws if the object found under this number is not a GeometricOwner.
				this.pGeOwner = (GeometricOwner)dList.GetData(this.GeOwner);
				if (pGeOwner != null) cnt++;
			}

			if (cnt < 5)
			{
				MessageBox.Show("Plane Error");
			}
        }
	}
}
