/*
 * Parses comma-separated records into attribute definition objects, then links their numeric
 * references to objects held in a DataList. SetData only looks up the numbers Set stored, so Set
 * runs first; a reference of zero means no link.
 */
using System;
using System.Collections;
using TalvaTia.SYS;
using TalvaTia.Parasolid.SCH;
namespace TalvaTia.Parasolid.AssociatedData
{
    public class AttDefId
    {
        public int Index = 0;
        public string str = "";

        /// <summary>
        /// Takes the index from field 3 and the text from field 4; a record with fewer than five
        /// fields throws IndexOutOfRangeException.
        /// </summary>
        public void Set(string strC)
        {
            string[] strL = strC.Split(',');
            Index = ClsValue.StrToInt(strL[3]);
            str = strL[4];
        }
    }
    public class AttribDef
    {
        public int Index = 0;
        public int Next = 0;
        public int Id = 0;
        public int TypeId = 0;
        public int Action = 0;
        public int FieldName = 0;
        public int LegalOwner = 0;
        public int Field = 0;
        public AttribDef pNext = null;
        public AttDefId pId = null;
        public ActionOnField pAction = null;
        public FieldNames pFieldNames = null;
        ArrayList dList = new ArrayList();
        public void Set(string str)
        {
            string[] strL = str.Split(',');
            Index = ClsValue.StrToInt(strL[3]);
            Next = ClsValue.StrToInt(strL[4]);
            Id = ClsValue.StrToInt(strL[5]);
            TypeId = ClsValue.StrToInt(strL[6]);
            int j = strL.Length;
            // Every field after field 6 is kept, in order, as raw text in the private list.
            for (int i = 7; i < j; i++)
            {
                dList.Add(strL[i]);
            }

        }
        /// <summary>
        /// The parameter hides the private dList field here. A zero reference counts as resolved,
        /// so the message box appears only when a lookup fails; for example, Id 12 not found leaves
        /// c at 2 of 3.
        /// </summary>
        public void SetData(DataList dList)
        {
            int c = 0;
            if (Next == 0) c++;
            else
            {
                pNext = (AttribDef)dList.GetDataAttribDef(Next);
                c++;
            }
            if (Id == 0) c++;
            else
            {
                pId = (AttDefId)dList.GetData(Id);
                if (pId != null) c++;
            }
            if (FieldName == 0) c++;
            else
            {
                pFieldNames = (FieldNames)dList.GetData(FieldName);
                if (pFieldNames != null) c++;
            }
            if (c < 3)
            {
                System.Windows.Forms.MessageBox.Show("AttribDef Error");
            }
        }
    }
}
