/*
 * Holds a bit-flag set that says which kinds of point a pick may snap to, and offers a fixed
 * catalogue of those kinds with English and Japanese labels. ClsHitMode keeps the combined flags
 * in HitMode, writes and reads them as a binary int or as a "HitMode,<n>" text pair, and answers
 * per-kind questions by masking. ClsHitModeArray builds one ClsHitMode per kind in a fixed order,
 * storing that kind's single flag in HitModeNo, so a list index maps to a label and a flag.
 */
using System.IO;
using System.Windows.Forms;
using System.Collections;

namespace TalvaTia.SYS
{
	/// <summary>
	/// ClsHitMode の概要の説明です。
	/// </summary>
	public class ClsHitMode
	{
		/// <summary>
		/// Each constant is a distinct bit, so kinds combine with |; HitAny sits at 0x0400, out of
		/// order between HitSolid and HitNode.
		/// </summary>
		public const int HitAny    = 0x0400;
		public const int HitEdge   = 0x0001;
		public const int HitOnLine = 0x0002;
		public const int HitMiddle = 0x0004;
		public const int HitCenter = 0x0008;
		public const int HitCross  = 0x0010;
		public const int HitPoint  = 0x0020;
		public const int HitGrid   = 0x0040;
		public const int HitVert   = 0x0080;
		public const int HitPlane  = 0x0100;
		public const int HitSolid  = 0x0200;
		public const int HitNode   = 0x0800;
		public const int HitBranch = 0x1000;
		public const int HitDumy1  = 0x2000;
		public const int HitDumy2  = 0x4000;

		/// <summary>
		/// HitModeNo holds one kind's flag when built from the catalogue; HitMode holds the
		/// combined flags that the getters, Save and Load use.
		/// </summary>
		public int HitModeNo = 0;
		public int HitMode = 0;

		public string  strHitMode = "";
		public string  strHitModeJ = "";

		public bool  SwHitEdge   = false;
		public bool  SwHitOnLine = false;
		public bool  SwHitMiddle = false;
		public bool  SwHitCenter = false;
		public bool  SwHitCross  = false;
		public bool  SwHitPoint  = false;
		public bool  SwHitGrid   = false;
		public bool  SwHitVert   = false;
		public bool  SwHitPlane  = false;
		public bool  SwHitSolid  = false;
		public bool  SwHitNode   = false;
		public bool  SwHitDumy1  = false;
		public bool  SwHitDumy2  = false;

        public ClsHitMode()
		{
            Init();
		}

		 /// <summary>
		 /// Sets the label pair and HitModeNo only; HitMode stays 0, so catalogue entries answer
		 /// false to every Get...Mode call.
		 /// </summary>
		 public ClsHitMode(string strHitMode, string strHitModeJ, int HitModeNo)
		 {
			 this.strHitMode = strHitMode;
			 this.strHitModeJ = strHitModeJ;
			 this.HitModeNo = HitModeNo;
		 }

		/// <summary>
		/// Clears the labels and HitModeNo but leaves HitMode as it is.
		/// </summary>
		public void Init()
		{
			strHitMode = "";
			strHitModeJ = "";
			HitModeNo = 0;
		}

		public int GetHitMode()
		{
			return (HitMode);
		}

		public string Save()
		{
			string cTab = "HitMode," + HitMode.ToString();
			return (cTab);
		}

		public void Save(BinaryWriter obj)
		{
			obj.Write(HitMode);
		}

		/// <summary>
		/// Returns 0 after reading four bytes into HitMode, or -1 after showing a message if the
		/// stream ends early or fails; HitMode keeps its old value on failure.
		/// </summary>
		public int Load(BinaryReader obj)
		{
			
			try
			{
				HitMode = obj.ReadInt32();
			}
			catch (EndOfStreamException Ex)
			{
				MessageBox.Show(Ex.Message, "Check");
				return (-1);
			}
			catch (IOException Ex)
			{
				MessageBox.Show(Ex.Message, "Check");
				return (-1);
			}
			return (0);
		}
        /// <summary>
        /// Parses the text written by Save, taking comma position 1, and returns the new HitMode,
        /// e.g. "HitMode,1025" gives 1025.
        /// </summary>
        public int Load(string str)
        {
			string scl = ClsValue.GetStrCommaPos(str, 1);
            HitMode = ClsValue.StrToInt(scl);
            return (HitMode);
        }
		/// <summary>
		/// Each getter is true when its bit is set; for HitMode 0x0401 both GetAnyMode and
		/// GetEdgeMode return true and the rest false.
		/// </summary>
		public bool GetAnyMode()
		{
			bool sw = false;

			if ((HitMode & HitAny)    > 0)	sw = true;

			return sw;
		}


		public bool GetEdgeMode()
		{
			bool sw = false;

			if ((HitMode & HitEdge) > 0)	sw = true;

			return sw;
		}

		public bool GetOnLineMode()
		{
			bool sw = false;

			if ((HitMode & HitOnLine) > 0)	sw = true;

			return sw;
		}

		public bool GetMiddleMode()
		{
			bool sw = false;

			if ((HitMode & HitMiddle) > 0)	sw = true;

			return sw;
		}

		public bool GetCenterMode()
		{
			bool sw = false;

			if ((HitMode & HitCenter) > 0)	sw = true;

			return sw;
		}

		public bool GetCrossMode()
		{
			bool sw = false;

			if ((HitMode & HitCross)  > 0)	sw = true;

			return sw;
		}

		public bool GetPointMode()
		{
			bool sw = false;

			if ((HitMode & HitPoint)  > 0)	sw = true;

			return sw;
		}

		public bool GetGridMode()
		{
			bool sw = false;

			if ((HitMode & HitGrid) > 0)	sw = true;

			return sw;
		}

		public bool GetVertMode()
		{
			bool sw = false;

			if ((HitMode & HitVert) > 0)	sw = true;

			return sw;
		}

   }


	

/// <summary>
/// The order of the Add calls fixes the index each Get method takes: index 0 is Any and 11 is Node,
/// and an index outside 0 to 11 makes the ArrayList indexer throw.
/// </summary>
public class ClsHitModeArray : ArrayList
    {
		public ClsHitModeArray()
		{
			Clear();

			Add(new ClsHitMode("Any",		 "任意点",		ClsHitMode.HitAny   ));
			Add(new ClsHitMode("Edge",		 "端点",			ClsHitMode.HitEdge  ));
			Add(new ClsHitMode("OnLine",	 "線上点",		ClsHitMode.HitOnLine));
			Add(new ClsHitMode("Middle",	 "中点",			ClsHitMode.HitMiddle));
			Add(new ClsHitMode("Center",	 "中心点",		ClsHitMode.HitCenter));
			Add(new ClsHitMode("Cross",		 "交点",			ClsHitMode.HitCross ));
			Add(new ClsHitMode("Point",		 "点",			ClsHitMode.HitPoint ));
			Add(new ClsHitMode("Grid",		 "グリッド",		ClsHitMode.HitGrid  ));
			Add(new ClsHitMode("Vert",		 "垂直点",		ClsHitMode.HitVert  ));
			Add(new ClsHitMode("Plane",		 "面上点",		ClsHitMode.HitPlane ));
			Add(new ClsHitMode("Solid",		 "ソリッド",		ClsHitMode.HitSolid ));
            Add(new ClsHitMode("Node",       "Node",        ClsHitMode.HitNode));
		}


		public string GetModeName(int no)
		{
            ClsHitMode hitMode = (ClsHitMode)this[no];

			return (hitMode.strHitMode);
		}

		public string GetModeNameJ(int no)
		{
            ClsHitMode hitMode = (ClsHitMode)this[no];

			return (hitMode.strHitModeJ);
		}

		public int GetModeNo(int no)
		{
            ClsHitMode hitMode = (ClsHitMode)this[no];

			return (hitMode.HitModeNo);
		}
     }
}
