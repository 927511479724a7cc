/*
 * Pairs a list view row with a row number, and provides a comparer that orders rows by the text of
 * one column.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SET;

namespace TalvaTia.ClsListView
{
    public class ClsListViewItem
    {
        public int no;
        public ListViewItem dat = new ListViewItem();
        public void Init()
        {
            no = -1;
            dat = new ListViewItem();
        }
        public void Set(int nn, string[] str)
        {
            no = nn;
            dat = new ListViewItem(str);
        }
        public void Set(int nn, int state, string[] str)
        {
            no = nn;
            dat = new ListViewItem(str);
            // Any nonzero state, not one particular value, paints the row in the delete colour.
            if (state != 0)
            {
                dat.BackColor = ClsColorSet.colDelete;
            }
        }
        public void Set(int nn, ListViewItem dd)
        {
            no = nn;
            // A clone is stored, so later edits to the row on screen do not reach this copy.
            dat = (ListViewItem)dd.Clone();
        }
    }
    public class ClsListViewItemComparer : System.Collections.IComparer
    {
        private static int xx = -1;
        private int pColumn;
        public ClsListViewItemComparer(int col)
        {
            // xx is static, so each new comparer flips a sign shared by all of them: the first
            // sorts ascending, the next descending, and so on, whatever column it targets.
            xx *= -1;
            pColumn = col;
        }
        public int Compare(Object x, Object y)
        {
            ListViewItem aw = (ListViewItem)x;
            ListViewItem bw = (ListViewItem)y;
            string stringX = aw.SubItems[pColumn].Text;
            string stringY = bw.SubItems[pColumn].Text;
            return xx * String.Compare(stringX, stringY);

        }
    }
}
