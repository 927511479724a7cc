/*
 * Holds ClsComboData entries made from text lines and builds combo boxes from the entry whose no
 * equals a requested number. Set(ArrayList) appends one entry per string, and
 * Set(ClsComboDataList) replaces the contents with another list's entries. Both GetComboBox
 * overloads find the entry through GetData and add its DtList strings as items.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    public class ClsComboDataList:ArrayList
    {
        // ============================================================
        public void Init()
        {
            Clear();
        }
        // ============================================================
        public void Set(ArrayList strList)
        {
            // Appends without clearing, so a second call keeps the first call's entries. Every
            // element must be a string, or the loop's cast throws.
            foreach (string str1 in strList)
            {
                ClsComboData dd = new ClsComboData();
                dd.Set(str1);
                Add(dd);
            }
        }
        // ============================================================
        public void Set(ClsComboDataList dList)
        {
            Clear();
            // Only references are copied, so both lists share the same ClsComboData objects.
            foreach (ClsComboData dd in dList)
            {
                Add(dd);
            }
        }
        // ============================================================
        public ComboBox GetComboBox(int nn)
        {

            // A number with no matching entry gives a ComboBox with no items, not null.
            ClsComboData dd = GetData(nn);
            ComboBox comboBox1 = new ComboBox();
            if (dd != null)
            {
                foreach (String ww in dd.DtList)
                {
                    comboBox1.Items.Add(ww);
                }
            }
            return comboBox1;
        }
        // ============================================================
        public ComboBox GetComboBox(ComboBox dat,int nn)
        {

            ClsComboData dd = GetData(nn);
            if (dd != null)
            {
                foreach (String ww in dd.DtList)
                {
                    dat.Items.Add(ww);
                }
            }
            return dat;
        }
        // ============================================================
        public ClsComboData GetData(int nn)
        {

            // Linear search: when two entries share a no the first one wins, and null means no
            // entry matched.
            foreach (ClsComboData dd in this)
            {
                if (dd.no == nn)
                {
                    return dd;
                }
            }
            return null;
        }
        // ============================================================
    }
}
