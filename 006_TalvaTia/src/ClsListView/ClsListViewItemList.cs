/*
 * Converts between WinForms list view rows and lists of numbered ClsListViewItem wrappers,
 * "sw,text" strings and NC edit data. Rows built from strings or NC data get a five digit 1-based
 * number in column 0 and their text in column 1. A row counts as deleted only by its background
 * colour, which is how GetListViewData and GetListViewNcData read the state back. Several methods
 * fill this list itself and return it, so the caller receives the same object, not a copy.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SET;
using System.Collections;
using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.ClsListView
{
    public class ClsListViewItemList : ArrayList 
    {
        public void Init()
        {
            this.Clear();
        }

        public ListViewItem GetDat(int no)
        {
            ClsListViewItem Obj = (ClsListViewItem)this[no];
            return Obj.dat;
        }

        public void Add(int nn, ListViewItem dat)
        {
            ClsListViewItem Obj = new ClsListViewItem();
            Obj.Set(nn, dat);
            Add(Obj);
        }
        public void Set(ListView listView)
        {
            this.Clear();
            // Numbers start at 1 here, while GetSelectItemList stores the 0-based view index.
            int nn = 1;
            foreach (ListViewItem dat in listView.Items)
            {
                ClsListViewItem Obj = new ClsListViewItem();
                Obj.Set(nn, dat);
                Add(Obj);
                nn++;
            }
        }
        public void SetStrList(ArrayList strList)
        {
            Clear();
            int nn = 1;
            foreach (string str in strList)
            {
                string[] div = str.Split(',');
                // A nonzero flag such as -1 marks the row deleted through Set; each entry needs at
                // least two comma fields.
                int sw = ClsValue.StrToInt(div[0]);
                string[] dat = new string[4];
                dat[0] = nn.ToString("00000");
                dat[1] = div[1];
                ClsListViewItem Obj = new ClsListViewItem();
                Obj.Set(nn, sw, dat);
                Add(Obj);
                nn++;
            }
        }

        public ArrayList GetListViewData(ListView listView)
        {
            ArrayList dat = new ArrayList();
            int nn = listView.Items.Count;
            for (int ii = 0; ii < nn; ii++)
            {
                int sw = 0;
                ListViewItem item = listView.Items[ii];
                // Colours are compared by ARGB value, because Color equality also compares whether
                // a colour is a named colour.
                if (item.BackColor.ToArgb().Equals(ClsColorSet.colDelete.ToArgb()))
                {
                    // Deleted rows get -1, which SetStrList maps back to the delete colour, so the
                    // flag survives a write and read.
                    sw = -1;
                }
                string str_sw = sw.ToString();
                string str_nc = item.SubItems[1].Text;
                string str = str_sw + "," + str_nc;
                dat.Add(str);
            }
            return dat;
        }
        public ArrayList GetListViewNcData(ListView listView)
        {
            ArrayList dat = new ArrayList();
            int nn = listView.Items.Count;
            for (int ii = 0; ii < nn; ii++)
            {
                ListViewItem item = listView.Items[ii];
                // Only rows whose colour equals colNormal are kept, so deleted rows and rows of
                // any other colour are left out.
                if(item.BackColor.ToArgb().Equals(ClsColorSet.colNormal.ToArgb()))
                {
                    string str_nc = item.SubItems[1].Text;
                    dat.Add(str_nc);
                }
            }
            return dat;
        }
        /// <summary>
        /// Select Item List No
        /// </summary>
        /// <param name="listView">Target ListView</param>
        /// <returns></returns>
        public int SelectItemNo(ListView listView)
        {
            int Item_No = -1;
            int nn = listView.SelectedIndices.Count;
            if (nn > 0)
            {
                // The loop keeps the smallest selected index, so the topmost selected row wins;
                // with nothing selected the result stays -1.
                Item_No = listView.SelectedIndices[0];
                if (nn > 1)
                {
                    for (int ii = 1; ii < nn; ii++)
                    {
                        int jj = listView.SelectedIndices[ii];
                        if (Item_No > jj) Item_No = jj;
                    }
                }
            }
            return Item_No;
        }

        public ClsListViewItemList GetSelectItemList(ListView listView)
        {
            // Clears this list and fills it again, then returns this same object.
            Clear();
            int nn = listView.SelectedIndices.Count;
            if (nn > 0)
            {
                this.Clear();
                for (int ii = 0; ii < nn; ii++)
                {
                    int dno = listView.SelectedIndices[ii];
                    ClsListViewItem dat = new ClsListViewItem();
                    // Each entry keeps the view index as no and stores a clone of the row.
                    dat.Set(dno, listView.Items[dno]);
                    Add(dat);
                }
            }
            return this;
        }

        public ArrayList GetListViewItemDataList()
        {
            ArrayList dat = new ArrayList();
            foreach (ClsListViewItem Obj in this)
            {
                dat.Add(Obj.dat);
            }
            return dat;
        }

        public ListView GetListViewList()
        {
            ListView listview = new ListView();
            foreach (ClsListViewItem Obj in this)
            {
                ListViewItem lvi = Obj.dat;
                // The stored items themselves, not copies, are added to the new ListView.
                listview.Items.Add(lvi);
            }
            return listview;
        }

        public ArrayList GetItemNoList()
        {
            ArrayList List = new ArrayList();
            foreach (ClsListViewItem Obj in this)
            {
                int no = Obj.no;
                List.Add(no);
            }
            return List;
        }
        public ClsListViewItemList GetListViewItemsData(ClsVectorNcData vecNcData)
        {
            int ii = 1;
            ClsXYZ pp = new ClsXYZ();
            // Adds after any existing entries without clearing, and numbering restarts at 1.
            foreach (TalvaTia.ClsNC.ClsNcEditData Obj in  vecNcData)
            {
                string[] str = new string[6];
                str[0] = ii.ToString("00000");
                str[1] = Obj.StrNc;
                // The previous result is passed back into GetStPos, so each row's position may
                // depend on the rows before it; the first call gets a fresh ClsXYZ.
                pp = Obj.GetStPos(pp);
                str[2] = pp.x.ToString("0.000");
                str[3] = pp.y.ToString("0.000");
                str[4] = pp.z.ToString("0.000");
                ListViewItem Item = new ListViewItem(str);
                // Only stat -1 paints the row deleted here, while SetStrList treats any nonzero
                // flag that way.
                if (Obj.stat == -1)
                {
                    Item.BackColor = ClsColorSet.colDelete;
                 }
                // Wraps the ListViewItem in a ClsListViewItem, so GetDat and the other casts
                // work on these entries.
                Add(ii, Item);
                ii++;
            }
            return this;
        }
        public ClsListViewItemList GetEditListItemsData(ClsVectorNcData vecNcData)
        {
            // Builds rows the same way as GetListViewItemsData: added to this list, numbered from
            // 1, with deleted rows coloured.
            int ii = 1;
            ClsXYZ pp = new ClsXYZ();
            foreach (TalvaTia.ClsNC.ClsNcEditData Obj in vecNcData)
            {
                string[] str = new string[6];
                str[0] = ii.ToString("00000");
                str[1] = Obj.StrNc;
                pp = Obj.GetStPos(pp);
                str[2] = pp.x.ToString("0.000");
                str[3] = pp.y.ToString("0.000");
                str[4] = pp.z.ToString("0.000");
                ListViewItem Item = new ListViewItem(str);
                if (Obj.stat == -1)
                {
                    Item.BackColor = ClsColorSet.colDelete;
                }
                Add(ii, Item);
                ii++;
            }
            return this;
        }
    }
}
