using System;
using System.Collections;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
	/// <summary>
	/// Holds ClsDxfBlock items in file order; the index in every name string is their position
	/// here.
	/// </summary>
	public class ClsDxfBlockList : ArrayList
	{
		// names of the blocks currently being expanded
		private ArrayList expanding = new ArrayList();

		// Initialize
		public void Init()
		{
			Clear();
		}

		//      DXF File ---> Block List
		//		  Input Ex. List1 = { { 0, "BLOCK" }, { 8, "888888" },
        //                          { 2, "wing2" }, { 70, 2 }, { 10, "0.0" },
        //                          { 20, "0.0"}, { 30, "0.0"},
        //                          { 3, "wing2" },  { 1, { }},
        //                          { 0, "ENDBLK" }, { 5, "1B2" }, { 8, 888888}, { 0, "0.0"}};

        //-------------------------------
        // Get Block List
        public ArrayList GetBlockList(ArrayList strList)
		{
			ArrayList dList = new ArrayList();  // data list
			ArrayList nList = new ArrayList();  // temp list
			int sw = 0;			                // switch ON OFF
			int id = -1;		                // ID No
			string str = "";
			string idStr = "";
			// block list
			int nn = strList.Count;
			int i = 0;
			// Reads code and value in pairs, so an odd count makes the last read go past the end.
			while (i < nn) {
				idStr = (string)strList[i++];         // data id
				str =   (string)strList[i++];
				// A null code counts as 0, treated like a section marker.
				if (idStr == null) {
					id = 0;
				} else {
					id = ClsValue.StrToInt(idStr);  // convert int
				}
				if (id == 0) {			// check search start or end
					if (str.Equals("BLOCK")) { sw = 1; }		// start search
                    if (str.Equals("ENDBLK"))                   // end search of block
                    {
						// ENDBLK closes the block with its own pair; an ENDBLK without a BLOCK
						// still adds a list holding only that pair.
						nList.Add(idStr);
						nList.Add(str);
						dList.Add(nList);   // data + block
						nList = new ArrayList();
						sw = 0;
					}
				}
				// Pairs between BLOCK and ENDBLK, the BLOCK pair included, go into the current
				// block.
				if (sw == 1) {	// set data to the list
					nList.Add(idStr);
					nList.Add(str);		// to the end of block
				}
			}
			return dList;
		}

		// Set block data to DXF block class
		public void SetBlock(ArrayList strList)
		{
			ArrayList dList = GetBlockList(strList);
			int nn = dList.Count;
			int i = 0;
			foreach (object obj in dList) {
				string str = obj.GetType().ToString();
				if (str == "System.Collections.ArrayList") {	        // Dxf Class
					ClsDxfBlock pDxfBlock = new ClsDxfBlock();			// dxf block class
					pDxfBlock.SetBlock(1, (ArrayList)obj);              // set data id string
				    Add(pDxfBlock);
				}
				i++;
			}
		}

		//------------------------------------------
		// Get Insert List
		public ArrayList GetInsertList()
		{ 
            ArrayList names = new ArrayList();		// Name List
			int n_all = Count;						
			for (int i = 0; i < n_all; i++) {       
				ClsDxfBlock pDxfBlock = (ClsDxfBlock)this[i];
				int n = pDxfBlock.dList.Count;
				for (int j = 0; j < n; j++) {
					object obj = pDxfBlock.dList[j];
					string str = obj.GetType().ToString();
					if (str == "TalvaTia.DXF.ClsDxfInsert") {
						ClsDxfInsert pDxfInsert = (ClsDxfInsert)obj;
						// Gives the format "Insert, name,block index,entity index".
						string nameIns = "Insert, " + pDxfInsert.Name + "," + i.ToString() + "," + j.ToString();
						names.Add(nameIns);
					}
				}
			}
			return names;
		}

		// Get Dimension List
		public ArrayList GetDimensionList()
		{
			ArrayList names = new ArrayList();      // Name List
			int n = this.Count;						
			for (int i = 0; i < n; i++) {           
				object obj = this[i];
				string str = obj.GetType().ToString();
				if (str == "TalvaTia.DXF.ClsDxfDimension") {
					ClsDxfDimension pDxfDim = (ClsDxfDimension)obj;
					// Only matches if a dimension was added to this list directly; SetBlock adds
					// only blocks.
					string nameBlock = "Dimension, " + pDxfDim.Name + "," + i.ToString() + ",";
					names.Add(nameBlock);
				}
			}
			return names;
		}

		// Get Block Name List
		public ArrayList GetBlockNameList()
		{
			ArrayList names = new ArrayList();      // Name List
			int n = this.Count;						// DxfBlock Count
			for (int i = 0; i < n; i++) {           // DxfBlock
				ClsDxfBlock pDxfBlock = (ClsDxfBlock)this[i];
				string nameBlock = "Block, " + pDxfBlock.Name + "," + i.ToString();
				names.Add(nameBlock);
			}
			return names;
		}

		// Get Name List
		public ArrayList GetNameList()
		{
			ArrayList names = new ArrayList();      // Name List
			ArrayList nList = GetBlockNameList();	// Block Name List
			foreach (string str in nList) {
				names.Add(str);
			}
			nList = GetInsertList();		// Insert Name List
			foreach (string str in nList) {
				names.Add(str);
			}
			return names;
		}

		//------------------------------------------------
		public ClsDxfList GetDxfList(string strName)
        {
            ClsDxfList newList = new ClsDxfList();
			// The Blocks are searched by the block name 
			foreach (ClsDxfBlock pDxfBlock in this) {
				// The first block with this name wins; a missing name gives an empty list.
				if (pDxfBlock.Name == strName) {
					// Coppy data
					newList.Set(pDxfBlock.dList);           // Coppy  
                    newList = GetDxfListSub(newList);       // Sub Program
					break;
				}
			}
			return newList;
		}

		//-------------------------------------------------
		// Get Dxf List
		public ClsDxfList GetDxfList(ClsDxfInsert iDat)
		{
			// a block that is already being expanded is not inserted into itself again
			if (expanding.Contains(iDat.Name)) {
				return new ClsDxfList();
			}
			expanding.Add(iDat.Name);
			try {
				return ExpandInsert(iDat);
			} finally {
				// Pops in finally so an exception does not leave the name marked and block later
				// inserts.
				expanding.RemoveAt(expanding.Count - 1);
			}
		}

		// Expand the block referred to by an insert
		private ClsDxfList ExpandInsert(ClsDxfInsert iDat)
		{
            ClsDxfList newList = new ClsDxfList();
			// The Blocks are searched by the block name 
			foreach (ClsDxfBlock pDxfBlock in this) {
				if (pDxfBlock.Name == iDat.Name) {
					newList.Clear();
					newList.Set(pDxfBlock.dList);			// Coppy  
					// Applies this insert's placement to the copied entities before nested inserts
					// are expanded.
					newList = newList.GetDXfList(iDat);		// Coppy  ClsDxfList.GetDxfList()
					newList = GetDxfListSub(newList);       // Sub Program
					break;
				}
			}
			return newList;
		}

		//--------------------------------------------------
		//  Get Dxf List Sub
		// 1. Convert Delete ClsDxfInsert
		public ClsDxfList GetDxfListSub(ClsDxfList nList)
		{
            ClsDxfList newList = new ClsDxfList();
            // Each insert is replaced by its expanded entities, the rest are kept in order.
            foreach (object obj in nList) {
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfInsert") {
					ClsDxfInsert pDxfBlock = (ClsDxfInsert)obj;
					ClsDxfList xList = GetDxfList(pDxfBlock);
					newList.AddList(xList);
				} else {
					newList.Add(obj);
				}
			}
			// Repeats while any insert remains; with the cycle guard, expansion returns only
			// non-insert entities.
			bool er = ExistInsert(newList);
			if (er) {
				newList = GetDxfListSub(newList);
			}
			return newList;
		}

		// check Insert
		public bool ExistInsert(ClsDxfList dList)
		{
			bool er = false;
            foreach (object obj in dList) {
				if (obj.GetType().ToString() == "TalvaTia.DXF.ClsDxfInsert") {
					er = true;
				}
			}
			return er;
		}
	}
}
