/*
 * Region record. Set parses positions 2 to 8 as references and position 9 as a one-letter type.
 * SetData, called after Set, resolves the five references through the DataList with explicit
 * casts. A slot counts when its reference is zero or found, and a message box shows if any slot
 * fails.
 */
using System;
using System.Windows.Forms;
    
namespace TalvaTia.Parasolid.Topology
{
    public class Region
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Body = 0;
        public int Next = 0;
        public int Prev = 0;
        public int Shell = 0;
        public char Type = 'V';
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pGroup;
        public Body pBody;
        public Region pNext;
        public Region pPrev;
        public Shell pShell;
        #endregion

        #region methods
        /// <summary>
        /// A line needs at least 10 fields, because position 9 holds the type letter.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            Group = SYS.ClsValue.StrToInt(arrStr[4]);
            Body = SYS.ClsValue.StrToInt(arrStr[5]);
            Next = SYS.ClsValue.StrToInt(arrStr[6]);
            Prev = SYS.ClsValue.StrToInt(arrStr[7]);
            Shell = SYS.ClsValue.StrToInt(arrStr[8]);
            // Type is reset to 'V' before the check so that a reused object does not keep an
            // earlier 'S'. Only the exact token "S" gives 'S'.
            Type = 'V';
            if(arrStr[9].Equals("S")) Type='S';
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            #region Region
            if (Group == 0)
            {
                counter++;
            }
            else
            {
                pGroup = (SchemaDefinition.AttribGroupU)dList.GetData(Group);
                if (pGroup != null) counter++;
            }

            if (Body == 0)
            {
                counter++;
            }
            else
            {
                // A nonzero index whose object is not a Body throws InvalidCastException instead
                // of counting as a miss.
                pBody = (Body)dList.GetData(Body);
                if (pBody != null) counter++;
            }

            if (Next == 0)
            {
                counter++;
            }
            else
            {
                pNext = (Region)dList.GetData(Next);
                if (pNext != null) counter++;
            }

            if (Prev == 0)
            {
                counter++;
            }
            else
            {
                pPrev = (Region)dList.GetData(Prev);
                if (pPrev != null) counter++;
            }

            if (Shell == 0)
            {
                counter++;
            }
            else
            {
                pShell = (Shell)dList.GetData(Shell);
                if (pShell != null) counter++;
            }
            #endregion
            // Five slots are checked. For example, Body found, Shell 0 and Next not found gives 4
            // and shows the message.
            if (counter < 5)
            {
                MessageBox.Show("Region Error");
            }
        }
        #endregion
    }
}
