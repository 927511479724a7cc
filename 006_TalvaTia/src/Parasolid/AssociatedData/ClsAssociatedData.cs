/*
 * Parses comma-separated record strings into block objects whose fields 0 to 2 are ignored and
 * whose field 3 is the index. PointerLisBlock also reads an entry count, a next-block index and a
 * list of entries, and SetData links the next block through a DataList. RealValues reads doubles;
 * the other value lists show a message box and store the raw string.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.AssociatedData {
	public class PointerLisBlock {
		public int Index = 0;
		public int nEntries = 0;
		public int NextBlock = 0;
		public PointerLisBlock pNextBlock;
		public int Enties = 0;
		public System.Collections.ArrayList pEntrys = new System.Collections.ArrayList();

		/// <summary>
		/// For "a,b,c,7,2,0,11,12" this gives Index 7, nEntries 2, NextBlock 0 and entries 11 and
		/// 12. Entries are parsed with StrToInt but stored as doubles, and a string with fewer than
		/// 6 fields throws IndexOutOfRangeException.
		/// </summary>
		public void Set(string str) {
			string[] arr = str.Split(',');
			this.Index = TalvaTia.SYS.ClsValue.StrToInt(arr[3]);  		// Index
			this.nEntries = TalvaTia.SYS.ClsValue.StrToInt(arr[4]);		// nEntries
			this.NextBlock = TalvaTia.SYS.ClsValue.StrToInt(arr[5]);		// NextBlock
			int len = arr.Length;
			for( int i = 6; i<len; i++) {
				double pEntry = TalvaTia.SYS.ClsValue.StrToInt(arr[i]);	
				pEntrys.Add(pEntry);
			}
		}

		public void SetData(DataList dList) {
			// next Block 
			int iSts = 0;
			// NextBlock 0 means no following block, so pNextBlock stays null; otherwise the block
			// is looked up by that index and cast, which throws if the found item is another type.
			if (this.NextBlock == 0) {
				// return OK
				iSts++;
			} else {
				this.pNextBlock = (PointerLisBlock)dList.GetData(this.NextBlock);
				if (this.pNextBlock != null) {
					iSts++;
				}
			}
		}
	}

	public class PointValues : System.Collections.ArrayList {
		public int Index = 0;
          
		public void Set(string str) {
			System.Windows.Forms.MessageBox.Show( "Set Function not enough PointValues");
			this.Add( str);
		}
	}

	public class RealValues : System.Collections.ArrayList {
		public int Index = 0;
          
		public void Set(string str) {
			string[] arr = str.Split(',');
			this.Index = TalvaTia.SYS.ClsValue.StrToInt(arr[3]);  		// Index
			int len = arr.Length;
			// Every field from position 4 on is parsed as a double, so "x,y,z,3,1.5,2" gives Index
			// 3 and values 1.5 and 2.
			for( int i = 4; i<len; i++) {
				double pEntry = TalvaTia.SYS.ClsValue.StrToDouble(arr[i]);	
				this.Add( pEntry);
			}
		}
	}

	public class TagValues : System.Collections.ArrayList {
		public int Index = 0;
          
		public void Set(string str) {
			System.Windows.Forms.MessageBox.Show( "Set Function not enough TagValues");
			this.Add( str);
		}
	}

	public class UnicodeValues : System.Collections.ArrayList {
		public int Index = 0;
          
		public void Set(string str) {
			System.Windows.Forms.MessageBox.Show( "Set Function not enough UnicodeValues");
			this.Add( str);
		}
	}

	public class VectorValues : System.Collections.ArrayList {
		public int Index = 0;
          
		public void Set(string str) {
			System.Windows.Forms.MessageBox.Show( "Set Function not enough VectorValues");
			this.Add( str);
		}
	}
}
