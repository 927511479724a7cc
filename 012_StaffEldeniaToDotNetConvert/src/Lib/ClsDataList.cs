using System.Collections;
using System.Collections.Generic;
using TalvaTia.SYS;

namespace StaffEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// 変換対象の一行（対象データ名, CSVファイル名, テーブル名, 件数欄の初期値）
    /// </summary>
    public class ClsData
    {
        public string strName = "";
        public string strCsvF = "";
        public string strDbNm = "";
        public string strEtcc = "";
    }

    /// <summary>
    /// Data.set の読込み。1行目はCSVフォルダ名（デスクトップ下）、2行目からは「対象データ名,CSVファイル名,テーブル名[,件数欄]」。
    /// </summary>
    public class ClsDataList : List<ClsData>
    {
        public string strFolder = "";

        public void Load(string strFlnm)
        {
            ArrayList lines = ClsSystem.GetStringData(0, strFlnm);
            for (int i = 0; i < lines.Count; i++)
            {
                string[] items = ((string)lines[i]).Split(',');
                if (i == 0)
                {
                    strFolder = items[0];
                }
                else if (items.Length >= 3)
                {
                    Add(new ClsData { strName = items[0], strCsvF = items[1], strDbNm = items[2], strEtcc = items.Length > 3 ? items[3] : "" });
                }
            }
        }
    }
}
