/*
 * Holds a person's or group's code, name, kana and address and converts them to and from one
 * comma-separated line, with the address columns following the first three.
 */
using System;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.DB
{
    public class ClsPerson
    {
        /*********************************
         * 人情報  
         *********************************/
        public string Code = ""; //個人・団体コード
        public string Name = "";//個人・団体名
        public string Kana = "";//カナ
        public ClsAddress Adrs = new ClsAddress(); //住所

        //CSVデータ化
        public string GetCsv()
        {
            string Str = "";
            Str = Str + Code + ",";
            Str = Str + Name + ",";
            Str = Str + Kana + ",";
            Str = Str + Adrs.GetCSV();
            return Str;
        }

        //CSVデータをバラス
        public void SetCsv(string str)
        {
            string[] Words = str.Split(',');
            Code = Words[0];
            Name = Words[1];
            Kana = Words[2];
            Adrs.SetCsv( 3, str);
        }

        /// <summary>
        /// Reads from column StNo onward so the record can sit inside a wider line. The split is on
        /// commas, so a comma inside a value shifts every later column, and too few columns throw.
        /// </summary>
        public void SetCsv(int StNo, string str)
        {
            string[] Words = str.Split(',');
            Code = Words[StNo];
            Name = Words[StNo + 1];
            Kana = Words[StNo + 2];
            Adrs.SetCsv(StNo+3,str);
        }
    }
}
