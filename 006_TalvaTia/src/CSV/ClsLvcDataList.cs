/*
 * Saves a list view's size and its columns to a text file and reads them back. The first line
 * holds Width and Height, and each later line is one ClsLvcData in GetData order. Save writes that
 * layout through ClsSystem.PutStringData, and Load reads it through ClsSystem.GetStringData and
 * then calls Set. Set appends to any entries already present, so a reused list needs Init before
 * it is loaded again.
 */
using System;
using TalvaTia.CSV;
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.CSV
{
    public class ClsLvcDataList : System.Collections.ArrayList
    {
        /// <summary>
        /// 500 by 200 remains in place when the loaded data has no first line.
        /// </summary>
        public int Width = 500;   //ピクセル数
        public int Height = 200;   //ピクセル数

        public void Init()
        {
            this.Clear();
        }

        public void Load(string strFlnm)
        {
            ArrayList dList = ClsSystem.GetStringData(0, strFlnm);
            Set(dList);
        }

        /// <summary>
        /// カラムデータをファイルに保存
        /// </summary>
        /// <param name="strFlnm"></param>
        public void Save(string strFlnm)
        {
            ArrayList dList = GetDataList();
            ClsSystem.PutStringData(strFlnm, dList);
        }

        /// <summary>
        /// 先頭行からWidthとHeightを取り、以降の行をClsLvcDataとして追加する
        /// </summary>
        public void Set(ArrayList dList)
        {
            int ct = 0;
            foreach (string str in dList)
            {
                // Only the first line carries the size; every later line becomes one column.
                if (ct == 0)
                {
                    SetWT(str);  //先頭行はWidthとHeidhtしかはいってない
                }
                else
                {
                    ClsLvcData obj = new ClsLvcData();
                    obj.SetData(str);
                    this.Add(obj);
                }
                ct++;
            }
        }

        //文字データをスプリットしWidthとHeightにセットする
        private void SetWT(string str)
        {
            // The first line needs at least two pieces, or the array index throws.
            string[] stA = str.Split(',');
            Width = ClsValue.StrToInt(stA[0]);
            Height = ClsValue.StrToInt(stA[1]);
        }

        //保存用のカラムデータ一覧を作る
        private ArrayList GetDataList()
        {
            ArrayList dList = new ArrayList();
            // Example: 500 and 200 give the first line "500,200,", the same layout SetWT reads.
            string s0 = Width.ToString() + ",";
            s0 = s0 + Height.ToString() + ",";
            dList.Add(s0);

            foreach (ClsLvcData obj in this)
            {
                s0 = obj.GetData();
                dList.Add(s0);
            }

            return dList;
        }
    }
}
