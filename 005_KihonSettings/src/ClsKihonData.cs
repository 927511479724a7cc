/*
 * Holds one school's basic information as a keyno plus eleven text fields, filled either from the
 * first row of a query result or directly from supplied values. The DataTable constructor expects
 * the column names and types produced by the ClsKihon query.
 */
using System;
using System.Data;

namespace KihonSettings
{
    public class ClsKihonData
    {


        /// <summary>
        /// Keyno alone has a public setter; the text fields can only be set through a constructor.
        /// </summary>
        public double Keyno { get; set; }
        public string Schoolname { get; private set; }
        public string Abbreviation { get; private set; }
        public string Headmastername { get; private set; }
        public string Pursername { get; private set; }
        public string Schoolno { get; private set; }
        public string Course { get; private set; }
        public string Postno { get; private set; }
        public string Address { get; private set; }
        public string Tel { get; private set; }
        public string Fax { get; private set; }
        public string Email { get; private set; }


        public ClsKihonData(DataTable dt)
        {

            // An empty result gives an all-blank record, so Schoolno is "" here even though the
            // query's ifnull default would give "0".
            if (dt.Rows.Count == 0)
            {
                Keyno = 0;
                Schoolname = "";
                Abbreviation = "";
                Headmastername = "";
                Pursername = "";
                Schoolno = "";
                Course = "";
                Postno = "";
                Address = "";
                Tel = "";
                Fax = "";
                Email = "";
            }
            else
            {
                
                // Only Rows[0] is read. Field<Int64> throws if the keyno column is not typed Int64
                // or holds DBNull; the widened long is stored in the double property.
                Keyno = dt.Rows[0].Field<Int64>("keyno");
                Schoolname = dt.Rows[0].Field<string>("schoolname");
                Abbreviation = dt.Rows[0].Field<string>("abbreviation");
                Headmastername = dt.Rows[0].Field<string>("headmastername");
                Pursername = dt.Rows[0].Field<string>("pursername");
                Schoolno = dt.Rows[0].Field<string>("schoolno");
                Course = dt.Rows[0].Field<string>("course");
                Postno = dt.Rows[0].Field<string>("postno");
                Address = dt.Rows[0].Field<string>("address");
                Tel = dt.Rows[0].Field<string>("tel");
                Fax = dt.Rows[0].Field<string>("fax");
                Email = dt.Rows[0].Field<string>("email");
            }
        }

        /// <summary>
        /// Stores every argument unchanged, so a null passed here stays null in the property.
        /// </summary>
        public ClsKihonData(double keyno, string schoolname, string abbreviation, string headmastername, string pursername, string schoolno, string course, string postno, string address, string tel, string fax, string email)
        {
            Keyno = keyno;
            Schoolname = schoolname;
            Abbreviation = abbreviation;
            Headmastername = headmastername;
            Pursername = pursername;
            Schoolno = schoolno;
            Course = course;
            Postno = postno;
            Address = address;
            Tel = tel;
            Fax = fax;
            Email = email;
        }


    }
}
