/*
 * Keeps one ClsTbCb per column, in column order, and answers per-column questions by index: width,
 * alignment and initial text, plus the sum of all widths. Both Set overloads clear first, so the
 * list holds only the columns from the last call.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    public class ClsTbCbList:ArrayList
    {
        // ============================================================
        public void Init()
        {
            Clear();
        }
        // ============================================================
        public void Set(ArrayList strList)
        {
            Clear();
            // Each element must be a string; it is parsed by ClsTbCb.Set, which throws on a bad
            // number.
            foreach (String ss in strList)
            {
                ClsTbCb dd = new ClsTbCb();
                dd.Set(ss);
                Add(dd);
            }
        }
        // ============================================================
        public void Set(ClsTbCbList dList)
        {
            Clear();
            foreach (ClsTbCb dd in dList)
            {
                Add(dd);
            }
        }
        // ============================================================
        public int GetWidth(int nn)
        {
            // nn is a column index; a value outside 0..Count-1 makes the indexer throw.
            ClsTbCb dd = (ClsTbCb)this[nn];
            return dd.Wid;
        }
        // ============================================================
        public int GetWidth()
        {
            int gWid = 0;
            foreach (ClsTbCb dd in this)
            {
                // The raw Wid values are summed, e.g. widths 100 and 80 give 180.
                gWid += dd.Wid;
            }
            return gWid;
        }
        // ============================================================
        public HorizontalAlignment TextAlign(int nn)
        {
            ClsTbCb dd = (ClsTbCb)this[nn];
            HorizontalAlignment hAlign = HorizontalAlignment.Left;
            // The match is exact and case-sensitive, so anything other than "RIGHT" or "CENTER",
            // including null, gives Left.
            if ("RIGHT".Equals(dd.TextAlign) )
            {
                hAlign = HorizontalAlignment.Right;
            }
            else
            {
                if ("CENTER".Equals(dd.TextAlign))
                {
                    hAlign = HorizontalAlignment.Center;
                }
            }

            return hAlign;
        }
        // ============================================================
        public String Str(int nn)
        {
            ClsTbCb dd = (ClsTbCb)this[nn];
            return dd.strI;
        }
        // ============================================================
    }
}
