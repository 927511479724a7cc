using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// Torus
	/// </summary>
	public class Torus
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

		public AttribGroupU pGroup;
		/// <summary>
		/// Owning object
		/// </summary>
		public int Owner = 0;

		public SurfaceOwnerU pOwner;
		/// <summary>
		/// Next surface in list (0 if this is the last)
		/// </summary>
		public int Next = 0;

		public SurfaceU pNext;
		/// <summary>
		/// Previous surface in list (0 if this is the first)
		/// </summary>
		public int Prev = 0;

		public SurfaceU pPrev;
		/// <summary>
		/// Underlying geometric owner
		/// </summary>
		public int GeOwner = 0;

		public GeometricOwner pGeOwner;
		/// <summary>
		/// Orientation of surface normal to face sence
		/// </summary>
		public char Sense = '+';
		/// <summary>
		/// Center point of the torus
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Cp = new ClsXYZ();
		/// <summary>
		/// Central axis
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Axis = new ClsXYZ();
		/// <summary>
		/// Major radius of the tore
		/// </summary>
		public double MajorR = 0;
		/// <summary>
		/// Minor radius of the tore
		/// </summary>
		public double MinorR = 0;
		/// <summary>
		/// Axs
		/// </summary>
		public TalvaTia.Fig.ClsXYZ AxsX = new ClsXYZ();

		public Torus() { }

		/// <summary>
		/// Reads fields 2 to 20, so the record needs at least 21 fields. MajorR comes before MinorR
		/// in fields 16 and 17.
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
            this.MajorR = TalvaTia.SYS.ClsValue.StrToDouble(val[16]);
            this.MinorR = TalvaTia.SYS.ClsValue.StrToDouble(val[17]);
            this.AxsX.x = TalvaTia.SYS.ClsValue.StrToDouble(val[18]);
            this.AxsX.y = TalvaTia.SYS.ClsValue.StrToDouble(val[19]);
            this.AxsX.z = TalvaTia.SYS.ClsValue.StrToDouble(val[20]);
        }

		/// <summary>
		/// Links the five references to loaded objects. Call it after all referenced records are in
		/// dList.
		/// </summary>
		public void SetData(DataList dList)
		{
			// Each reference counts once if it is zero or resolves. One miss leaves cnt at 4 and
			// shows the error.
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
				// The cast throws if the object under this number is not a GeometricOwner.
				this.pGeOwner = (GeometricOwner)dList.GetData(this.GeOwner);
				if (pGeOwner != null) cnt++;
			}

			if (cnt < 5)
			{
				MessageBox.Show("Torus Error");
			}
        }
	}
}
