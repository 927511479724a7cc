/*
 * Keeps an ordered list of ClsLinkNo pairs that can be written to and read from a text file, one
 * "Na,Nb" line per pair. Sorting goes through that text form. RenumNb and DelSame return a new
 * list that holds the same pair objects.
 */
using System;
using System.Collections;
using TalvaTia.SYS;
using TalvaTia.ClsStr;

namespace TalvaTia.ClsASC
{
	public class ClsLinkNoList : ArrayList
	{
		public void Init()
		{
			Clear();
		}
		public void Add(int na, int nb)
		{
			ClsLinkNo vLK = new ClsLinkNo();
			vLK.Set(na, nb);
			Add(vLK);
		}
		public void AddList(ClsLinkNoList dList)
		{
			// The same ClsLinkNo objects are stored, so a later change through either list shows
			// in both.
			foreach(ClsLinkNo vLK in dList)
			{
				Add(vLK);
			}
		}
		/// <summary>
		/// Returns -1 when no is at or past the end of the list.
		/// </summary>
		public int GetNa(int no)
		{
			int ptr = -1;
			if(no < Count)
			{
				ClsLinkNo vLK = (ClsLinkNo)this[no];
				ptr = vLK.Na;
			}
			return ptr;
		}
		public int GetNb(int no)
		{
			int ptr = -1;
			if(no < Count)
			{
				ClsLinkNo vLK = (ClsLinkNo)this[no];
				ptr = vLK.Nb;
			}
			return ptr;
		}
		public void SetNa(int no, int na)
		{
			ClsLinkNo vLK = (ClsLinkNo)this[no];
			vLK.Na = na;
		}
		public void SetNb(int no, int nb)
		{
			ClsLinkNo vLK = (ClsLinkNo)this[no];
			vLK.Nb = nb;
		}
		public ArrayList GetData()
		{
			ArrayList strList = new ArrayList();
			foreach(ClsLinkNo vLK in this)
			{
				string str = vLK.GetData();
				strList.Add(str);
			}
			return strList;
		}
		/// <summary>
		/// Appends to the current contents; call Init first to replace them.
		/// </summary>
		public void SetData(ArrayList strList)
		{
			foreach(string str in strList)
			{
				ClsLinkNo vLK = new ClsLinkNo();
				vLK.SetData(str);
				Add(vLK);
			}
		}
		public void Save(string strFlnm)
		{
			ArrayList sList = GetData();
			ClsSystem.PutStringData(strFlnm, sList);
		}
		public void Load(string strFlnm)
		{
			ArrayList sList = ClsSystem.GetStringData(strFlnm);
			SetData(sList);
		}
		/// <summary>
		/// Sorts by the padded text, so pairs come out ordered by Na then Nb while both stay within
		/// three digits: (10,2) and (9,5) sort as 009,005 then 010,002.
		/// </summary>
		public ClsLinkNoList SortData()
		{
			ArrayList sList = GetData();
			sList.Sort();
			ClsLinkNoList lki = new ClsLinkNoList();
			lki.SetData(sList);
			return lki;
		}
		public bool ExistNa(int nn)
		{
			bool bl = false;
			foreach(ClsLinkNo vLK in this)
			{
				if(nn == vLK.Na)
				{
					bl = true;
					break;
				}
			}
			return bl;
		}
		public bool ExistNb(int nn)
		{
			bool bl = false;
			foreach(ClsLinkNo vLK in this)
			{
				if(nn == vLK.Nb)
				{
					bl = true;
					break;
				}
			}
			return bl;
		}

		public ClsLinkNoList Renum(ClsLinkNoList dList)
		{
			ClsLinkNoList rem = new ClsLinkNoList();

			int cnt = dList.Count;
			int i=0;
			int k = i+1;
			int j = k+1;
			do
			{
				int na = dList.GetNb(i);
				int nb = dList.GetNb(k);
				int nc = dList.GetNb(j);

				if(nb > nc)
				{
					nb = nc;
				}
				if(na > nb)
				{
					na = nb;
				}
				i++;
				k = i+1;
				j = k+1;
			}while(j < cnt);

            return rem;
		}

		//--<min:1,2,3,4,5,....,max >--
		public ClsLinkNoList RenumNb()
		{
			ClsLinkNoList rem = new ClsLinkNoList();
			foreach(ClsLinkNo vLK in this)
			{
				rem.Add(vLK);
			}

			int cnt = rem.Count;
			if(cnt == 0)
			{
				return rem;
			}
			int ene = rem.GetNb(cnt-1);
			int i = 0;
			for(i=cnt-2; i>=0; i--)
			{
				int nb = rem.GetNb(i);
				if(nb > ene)
				{
					rem.SetNb(i, ene);
					nb = ene;
				}
				ene = nb;
			}

			return rem;
		}

		/// <summary>
		/// Drops an entry only when it equals the one just before it, so (1,2),(1,2),(3,4),(1,2)
		/// keeps three; sort first to remove all repeats. The (-1,-1) start value lets the first
		/// entry through unless it is (-1,-1) itself.
		/// </summary>
		public ClsLinkNoList DelSame()
		{
			ClsLinkNoList rem = new ClsLinkNoList();
			ClsLinkNo bLK = new ClsLinkNo();
			bLK.Set(-1,-1);
			foreach(ClsLinkNo vLK in this)
			{
				if(bLK.Same(vLK) == false)
				{
					rem.Add(vLK);
				}
				bLK.Set(vLK);
			}
            return rem;
		}
	}
}
