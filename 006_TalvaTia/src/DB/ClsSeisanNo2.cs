/*
 * Holds six production counts (a planned quantity, then good, discarded, adjusted, Toku and
 * on-hold counts), written as one comma-separated line and combined field by field by operators.
 * Save and Load share the column order Plan, Good, Sute, Chos, Toku, Hory. Plan is carried through
 * Set, Init and every operator but is left out of Total, so Total can be compared with Plan.
 */
using System;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;


namespace TalvaTia.DB
{
    public class ClsSeisanNo2
    {
        /*********************************
         * 生産 
         *********************************/
        public int Plan = 0; //計画数
        public int Good = 0; //良品
        public int Sute = 0; //節；廃棄
        public int Chos = 0; //調整
        public int Toku = 0; //特理品
        public int Hory = 0; //保留

        public void Init()
        {
            Plan = 0;
            Good = 0; //良品
            Sute = 0; //節；廃棄
            Chos = 0; //調整
            Toku = 0; //特理品
            Hory = 0; //保留
        }

        //CSVデータ化
        public string Save()
        {
            string Str = "";
            Str = Str + Plan.ToString() + ",";
            Str = Str + Good.ToString() + ",";
            Str = Str + Sute.ToString() + ",";
            Str = Str + Chos.ToString() + ",";
            Str = Str + Toku.ToString() + ",";
            Str = Str + Hory.ToString();
            return Str;
        }

        //CSVデータをバラス
        public void Load(string str)
        {
            string[] Words = str.Split(',');
            Plan = ClsValue.StrToInt(Words[0]);
            Good = ClsValue.StrToInt(Words[1]);
            Sute = ClsValue.StrToInt(Words[2]);
            Chos = ClsValue.StrToInt(Words[3]);
            Toku = ClsValue.StrToInt(Words[4]);
            Hory = ClsValue.StrToInt(Words[5]);
        }

        /// <summary>
        /// The parameter letters do not follow field order: strE goes to Plan, strA to Good, strB
        /// to Sute, strC to Chos, strD to Toku and strF to Hory, matching the Save columns.
        /// </summary>
        public void Set(string strE, string strA, string strB, string strC, string strD, string strF)
        {
            Plan = ClsValue.StrToInt(strE);
            Good = ClsValue.StrToInt(strA);
            Sute = ClsValue.StrToInt(strB);
            Chos = ClsValue.StrToInt(strC);
            Toku = ClsValue.StrToInt(strD);
            Hory = ClsValue.StrToInt(strF);
        }

        /// <summary>
        /// Copies all six values, so later changes to dat do not affect this record.
        /// </summary>
        public void Set(ClsSeisanNo2 dat)
        {
            Plan = dat.Plan;
            Good = dat.Good;
            Sute = dat.Sute;
            Chos = dat.Chos;
            Hory = dat.Hory;
            Toku = dat.Toku;
        }

        /// <summary>
        /// Sums the five result counts without Plan; e.g. Plan 100 with Good 90, Sute 5, Chos 3,
        /// Toku 1 and Hory 1 gives 100, equal to the plan.
        /// </summary>
        public int Total()
        {
            return Good + Sute + Chos + Toku + Hory;
        }

        /// <summary>
        /// Each operator builds a new record and applies to all six fields, Plan included, leaving
        /// the operands unchanged.
        /// </summary>
        public static ClsSeisanNo2 operator +(ClsSeisanNo2 a, ClsSeisanNo2 b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan + b.Plan;
            r.Good = a.Good + b.Good;
            r.Sute = a.Sute + b.Sute;
            r.Chos = a.Chos + b.Chos;
            r.Toku = a.Toku + b.Toku;
            r.Hory = a.Hory + b.Hory;
            return r;
        }

        /// <summary>
        /// Adds the number to each field, Plan too, so the result's Total grows by five times b
        /// while Plan grows by b.
        /// </summary>
        public static ClsSeisanNo2 operator +(ClsSeisanNo2 a, int b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan + b;
            r.Good = a.Good + b;
            r.Sute = a.Sute + b;
            r.Chos = a.Chos + b;
            r.Toku = a.Toku + b;
            r.Hory = a.Hory + b;
            return r;
        }

        public static ClsSeisanNo2 operator -(ClsSeisanNo2 a, ClsSeisanNo2 b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan - b.Plan;
            r.Good = a.Good - b.Good;
            r.Sute = a.Sute - b.Sute;
            r.Chos = a.Chos - b.Chos;
            r.Toku = a.Toku - b.Toku;
            r.Hory = a.Hory - b.Hory;
            return r;
        }

        /// <summary>
        /// Subtracts b from each field, so Total drops by five times b.
        /// </summary>
        public static ClsSeisanNo2 operator -(ClsSeisanNo2 a, int b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan - b;
            r.Good = a.Good - b;
            r.Sute = a.Sute - b;
            r.Chos = a.Chos - b;
            r.Toku = a.Toku - b;
            r.Hory = a.Hory - b;
            return r;
        }

        public static ClsSeisanNo2 operator *(ClsSeisanNo2 a, ClsSeisanNo2 b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan * b.Plan;
            r.Good = a.Good * b.Good;
            r.Sute = a.Sute * b.Sute;
            r.Chos = a.Chos * b.Chos;
            r.Toku = a.Toku * b.Toku;
            r.Hory = a.Hory * b.Hory;
            return r;
        }

        /// <summary>
        /// Scales every field, so Total scales by b as well.
        /// </summary>
        public static ClsSeisanNo2 operator *(ClsSeisanNo2 a, int b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan * b;
            r.Good = a.Good * b;
            r.Sute = a.Sute * b;
            r.Toku = a.Toku * b;
            r.Chos = a.Chos * b;
            r.Hory = a.Hory * b;
            return r;
        }

        /// <summary>
        /// Uses integer division per field; a zero anywhere in b, Plan included, throws
        /// DivideByZeroException.
        /// </summary>
        public static ClsSeisanNo2 operator /(ClsSeisanNo2 a, ClsSeisanNo2 b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan / b.Plan;
            r.Good = a.Good / b.Good;
            r.Sute = a.Sute / b.Sute;
            r.Chos = a.Chos / b.Chos;
            r.Toku = a.Toku / b.Toku;
            r.Hory = a.Hory / b.Hory;
            return r;
        }

        /// <summary>
        /// Each field truncates on its own, so the result's Total can fall below Total divided by
        /// b; e.g. Good 3 and Sute 3 over 2 give 1 and 1, a Total of 2 instead of 3.
        /// </summary>
        public static ClsSeisanNo2 operator /(ClsSeisanNo2 a, int b)
        {
            ClsSeisanNo2 r = new ClsSeisanNo2();
            r.Plan = a.Plan / b;
            r.Good = a.Good / b;
            r.Sute = a.Sute / b;
            r.Chos = a.Chos / b;
            r.Toku = a.Toku / b;
            r.Hory = a.Hory / b;
            return r;
        }
    }
}
