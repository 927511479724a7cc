/*
 * Holds four production counts (good, discarded, adjusted and on hold), writes them as one
 * comma-separated line and combines records field by field with arithmetic operators. Save and
 * Load use the same column order, Good, Sute, Chos, Hory, so a line from Save is read back into
 * the same fields.
 */
using System;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;


namespace TalvaTia.DB
{
    public class ClsSeisanNo
    {
        /*********************************
         * 生産 
         *********************************/
        public int Good = 0; //良品
        public int Sute = 0; //節；廃棄
        public int Chos = 0; //調整
        public int Hory = 0; //保留

        /// <summary>
        /// Zeroes every count, e.g. before summing records with +.
        /// </summary>
        public void Init()
        {
            Good = 0; //良品
            Sute = 0; //節；廃棄
            Chos = 0; //調整
            Hory = 0; //保留
        }

        //CSVデータ化
        public string Save()
        {
            string Str = "";
            Str = Str + Good.ToString() + ",";
            Str = Str + Sute.ToString() + ",";
            Str = Str + Chos.ToString() + ",";
            Str = Str + Hory.ToString();
            return Str;
        }

        //CSVデータをバラス
        public void Load(string str)
        {
            string[] Words = str.Split(',');
            Good = ClsValue.StrToInt(Words[0]);
            Sute = ClsValue.StrToInt(Words[1]);
            Chos = ClsValue.StrToInt(Words[2]);
            Hory = ClsValue.StrToInt(Words[3]);
        }

        /// <summary>
        /// Arguments map in order: strA to Good, strB to Sute, strC to Chos and strD to Hory.
        /// </summary>
        public void Set(string strA, string strB, string strC, string strD)
        {
            Good = ClsValue.StrToInt(strA);
            Sute = ClsValue.StrToInt(strB);
            Chos = ClsValue.StrToInt(strC);
            Hory = ClsValue.StrToInt(strD);
        }

        /// <summary>
        /// Copies the four values, so later changes to dat do not affect this record.
        /// </summary>
        public void Set(ClsSeisanNo dat)
        {
            Good = dat.Good;
            Sute = dat.Sute;
            Chos = dat.Chos;
            Hory = dat.Hory;
        }

        /// <summary>
        /// Sums all four counts, e.g. 90, 5, 3 and 2 give 100.
        /// </summary>
        public int Total()
        {
            return Good + Sute + Chos + Hory;
        }

        /// <summary>
        /// Each operator returns a new record and leaves both operands unchanged; a null operand
        /// throws NullReferenceException.
        /// </summary>
        public static ClsSeisanNo operator +(ClsSeisanNo a, ClsSeisanNo b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good + b.Good;
            r.Sute = a.Sute + b.Sute;
            r.Chos = a.Chos + b.Chos;
            r.Hory = a.Hory + b.Hory;
            return r;
        }

        /// <summary>
        /// The int form applies the number to every field, e.g. Good 90 and Hory 2 plus 1 become 91
        /// and 3.
        /// </summary>
        public static ClsSeisanNo operator +(ClsSeisanNo a, int b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good + b;
            r.Sute = a.Sute + b;
            r.Chos = a.Chos + b;
            r.Hory = a.Hory + b;
            return r;
        }

        public static ClsSeisanNo operator -(ClsSeisanNo a, ClsSeisanNo b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good - b.Good;
            r.Sute = a.Sute - b.Sute;
            r.Chos = a.Chos - b.Chos;
            r.Hory = a.Hory - b.Hory;
            return r;
        }

        public static ClsSeisanNo operator -(ClsSeisanNo a, int b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good - b;
            r.Sute = a.Sute - b;
            r.Chos = a.Chos - b;
            r.Hory = a.Hory - b;
            return r;
        }

        /// <summary>
        /// Multiplies matching fields pairwise; the result is a record, not a single number.
        /// </summary>
        public static ClsSeisanNo operator *(ClsSeisanNo a, ClsSeisanNo b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good * b.Good;
            r.Sute = a.Sute * b.Sute;
            r.Chos = a.Chos * b.Chos;
            r.Hory = a.Hory * b.Hory;
            return r;
        }

        public static ClsSeisanNo operator *(ClsSeisanNo a, int b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good * b;
            r.Sute = a.Sute * b;
            r.Chos = a.Chos * b;
            r.Hory = a.Hory * b;
            return r;
        }

        /// <summary>
        /// Uses integer division per field, truncating toward zero, e.g. 7 / 2 gives 3; a zero in
        /// any field of b throws DivideByZeroException.
        /// </summary>
        public static ClsSeisanNo operator /(ClsSeisanNo a, ClsSeisanNo b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good / b.Good;
            r.Sute = a.Sute / b.Sute;
            r.Chos = a.Chos / b.Chos;
            r.Hory = a.Hory / b.Hory;
            return r;
        }

        /// <summary>
        /// A zero divisor throws DivideByZeroException.
        /// </summary>
        public static ClsSeisanNo operator /(ClsSeisanNo a, int b)
        {
            ClsSeisanNo r = new ClsSeisanNo();
            r.Good = a.Good / b;
            r.Sute = a.Sute / b;
            r.Chos = a.Chos / b;
            r.Hory = a.Hory / b;
            return r;
        }
    }
}
