/*
 * Holds one point record. Set(String) fills the numeric fields from a comma-separated line, and
 * SetData then turns the stored Group, Owner, Next and Prev indices into references looked up in a
 * DataList. Set must run before SetData, because SetData reads those indices.
 */
using System;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// Point
	/// </summary>
	public class Point
	{
		public int Index = 0;

		public int Id = 0;
		/// <summary>
		/// Attribute group
		/// </summary>
		public int Group = 0;

		public AttribGroupU pGroup;
		/// <summary>
		/// Owning object
		/// </summary>
		public int Owner = 0;

		public PointOwner pOwner;
		/// <summary>
		/// Next point
		/// </summary>
		public int Next = 0;

		public Point pNext;
		/// <summary>
		/// Previous point
		/// </summary>
		public int Prev = 0;
		/// <summary>
		/// Etc
		/// </summary>
		public int Etc = 0;

		/// <summary>
		/// Vec
		/// </summary>
		public TalvaTia.Fig.ClsXYZ Vec = new TalvaTia.Fig.ClsXYZ();

		public Point pPrev;

		public Point() { }

		public void Set(String str)
        {
            // Fields 0 and 1 are skipped and fields 2 to 10 are read in a fixed order, so a line
            // with fewer than eleven fields throws IndexOutOfRangeException.
            String[] val = str.Split(',');
            this.Index = TalvaTia.SYS.ClsValue.StrToInt(val[2]);
            this.Id = TalvaTia.SYS.ClsValue.StrToInt(val[3]);
            this.Group = TalvaTia.SYS.ClsValue.StrToInt(val[4]);
            this.Owner = TalvaTia.SYS.ClsValue.StrToInt(val[5]);
            this.Next = TalvaTia.SYS.ClsValue.StrToInt(val[6]);
            this.Prev = TalvaTia.SYS.ClsValue.StrToInt(val[7]);
            Vec.x = TalvaTia.SYS.ClsValue.StrToDouble(val[8]);
            Vec.y = TalvaTia.SYS.ClsValue.StrToDouble(val[9]);
            Vec.z = TalvaTia.SYS.ClsValue.StrToDouble(val[10]);
        }

		/// <summary>
		/// The four p-references are assigned, so this point shares those objects with obj.
		/// </summary>
		public void Set(Point obj)
		{
			Index = obj.Index;
			Id = obj.Id;
			Group = obj.Group;
			Owner = obj.Owner;
			Next = obj.Next;
			Prev = obj.Prev;
			Etc = obj.Etc;
			Vec.Set(obj.Vec);
			pGroup = obj.pGroup;
			pOwner = obj.pOwner;
			pNext = obj.pNext;
			pPrev = obj.pPrev;
		}

		public void SetData(DataList dList)
		{
			// cnt counts links that are either absent (index 0) or resolved. Four links are
			// checked, so a value below 4 means a lookup returned null; for example, Group 0,
			// Owner 5, Next 0 and an unresolved Prev 3 give 3 and show the message box.
			int cnt = 0;
			if (this.Group == 0)
			{
				cnt++;
			}
			else
			{
				this.pGroup = (AttribGroupU)dList.GetData(this.Group);
				if (this.pGroup != null) cnt++;
			}

			if (this.Owner == 0)
			{
				cnt++;
			}
			else
			{
				// The owner is always wrapped in a new PointOwner, so pOwner is never null here
				// and this link always counts.
				Object obj = dList.GetData(this.Owner);
				PointOwner pobj = new PointOwner();
				pobj.Set(obj);
				this.pOwner = pobj;
				if (this.pOwner != null) cnt++;
			}

			if (this.Next == 0)
			{
				cnt++;
			}
			else
			{
				this.pNext = (Point)dList.GetData(this.Next);
				if (this.pNext != null) cnt++;
			}

			if (this.Prev == 0)
			{
				cnt++;
			}
			else
			{
				this.pPrev = (Point)dList.GetData(this.Prev);
				if (this.pPrev != null) cnt++;
			}

			if (cnt < 4)
			{
				MessageBox.Show("Point Error");
			}
        }
	}
}
