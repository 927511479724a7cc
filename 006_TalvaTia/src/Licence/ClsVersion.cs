/*
 * Holds a version number and date, turns them into a comma-separated "VERSION" text line or a
 * binary pair and reads them back, and carries process-wide static switches. Load and load must
 * read fields in the same order Save writes them. The static members are shared by every instance
 * and are read elsewhere, for example Address by FormLicenseUs to choose a request letter.
 */
using System;
using System.IO;
using TalvaTia.SYS;


namespace TalvaTia.Licence
{
    public class ClsVersion
    {
        public ClsVersion()
        {  
            // Init overwrites the field initializers below on every construction.
            Init();
        }
        public void Init()
        {
            ver = 2.0231;
            dat = "2014/10/12";
            name = "Taro YAMADA";
        }

        /// <summary>
        /// Values meant for SwLanguage.
        /// </summary>
        public const int MENU_Eng = 0;
        public const int MENU_Jpn = 1;

        static public int SwLanguage = MENU_Jpn;
        
        public double ver = 0;
        public string dat = "";
        public String name = "Taro YAMADA";


        static private bool SwLicenseForm = false;

        /// <summary>
        /// FormLicenseUs calls TourokuList when this is 0 and TourokuList2 otherwise.
        /// </summary>
        static public int Address = 0;
        public static int SwPelrevik = 0 ;

        //--------------------
        public string Save()
        {
            // Format "##.0000" always gives four decimals and drops a leading zero, e.g. 0.5 gives
            // ".5000" and the line "VERSION,.5000," followed by dat; the number uses the current
            // culture's separator.
            string s = "VERSION,";
            s = s + ver.ToString("##.0000") + ",";
            s = s + dat;
            return s;
        }
        public void Save(BinaryWriter obj)
        {
            // A double followed by a length-prefixed string; Load reads them back in this order.
            obj.Write(ver);
            obj.Write(dat);            
        }

        public ClsVersion Load(BinaryReader obj)
        {
            ver = obj.ReadDouble();
            dat = obj.ReadString();           
            return this;
        }
        //--------------------
        public ClsVersion load(string str)
        {
            string tmp;
            // A null str throws NullReferenceException; a line not starting with "VERSION" returns
            // null, so callers must check before use.
            if (str.StartsWith("VERSION"))
            {
               tmp =  ClsValue.GetStrCommaPos(str,1);
               ver = ClsValue.StrToDouble(tmp);
               tmp = ClsValue.GetStrCommaPos(str, 2);
               dat = tmp;
               return this;
            } 
            else return null;
        }
        //-------------
        static public void SetPelrevik(string strID)
        {
            // Sets SwPelrevik to 1 when strID is one of the listed values. Nothing here ever resets
            // it to 0.
            int swKO = 0;
            // Equals here is an exact, case-sensitive comparison; a null strID throws
            // NullReferenceException.
            if (strID.Equals("2626")) swKO = 1;
            if (strID.Equals("8642")) swKO = 1;
            if (strID.Equals("5131")) swKO = 1;
            if (strID.Equals("3641")) swKO = 1;
            if (strID.Equals("5241")) swKO = 1;
            if (strID.Equals("6801")) swKO = 1;
            if (strID.Equals("6607")) swKO = 1;
            if (strID.Equals("5993")) swKO = 1;
            if (strID.Equals("5057")) swKO = 1;

           
            if (swKO == 1) ClsVersion.SwPelrevik = 1;

        }
        //--------------------
        static public bool GetSwLicense()
        {
            // SwLicenseForm is private, so this is its only reader.
            return ClsVersion.SwLicenseForm;
        }
    }
}
