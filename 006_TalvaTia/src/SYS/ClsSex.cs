/*
 * Keeps one sex code in Sex, where -1 (None) means unset, 0 is Male and 1 is Female, and converts
 * between these codes and the Japanese labels 男 and 女 or English words. Set stores any code other
 * than Male or Female as None. The text forms fall back to "?" or "None", while the lookup from
 * text treats everything except 女 as Male.
 */
using System;

namespace TalvaTia.SYS
{
    /// <summary>
    /// クラス              :   ClsSex
    ///                         RIM用  性別を処理するクラス
    /// </summary>
    ///
    public class ClsSex
    {


        //=============================================
        //===   外部から参照するクラスの定義      =====
        //=============================================


        /// <summary>
        /// 性別
        /// </summary>
        public int Sex = -1;


        //=============================================
        //===   クラス内で使用する定数の定義      =====
        //=============================================

        /// <summary>
        /// なし： 処理無
        /// </summary>
        public const int None = -1;


        /// <summary>
        /// 男性
        /// </summary>
        public const int Male = 0;


        /// <summary>
        /// 女性
        /// </summary>
        public const int Female = 1;


        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsSex()
        {
        }




        /// <summary>
        /// 初期化
        /// </summary>
        //=============================================
        public void Init()
        {
            // Resets to the unset state, the same value the field starts with.
            Sex = ClsSex.None;
        }




        /// <summary>
        /// 性別のセット
        /// </summary>
        /// <param name="sex">  性別</param>
        //=============================================
        public void Set(int sex)
        {
            // Any code other than 0 or 1 is stored as None, so through this method Sex holds only
            // -1, 0 or 1.
            switch (sex)
            {
                case ClsSex.Male:
                    Sex = ClsSex.Male;
                    break;

                case ClsSex.Female:
                    Sex = ClsSex.Female;
                    break;

                default:
                    Sex = ClsSex.None;
                    break;
            }

            return;
        }

        /// <summary>
        /// 性別の取得
        /// </summary>
        /// <returns>性別</returns>
        //=============================================
        public string GetSex()
        {

            // None and any other code outside 0 and 1 give "?".
            string str = "?";

            switch (Sex)
            {
                case ClsSex.Male:
                    str = "男";
                    break;


                case ClsSex.Female:
                    str = "女";
                    break;
            }

            return str;
        }


        /// <summary>
        /// 性別の取得
        /// </summary>
        /// <param name="cf">  性別の種類</param>
        /// <returns>性別</returns>
        //=============================================
        public string GetSex(int cf)
        {

            // Same mapping as GetSex(), applied to the given code instead of the stored field.
            string str = "?";

            switch (cf)
            {
                case ClsSex.Male:
                    str = "男";
                    break;


                case ClsSex.Female:
                    str = "女";
                    break;
            }

            return str;
        }


        /// <summary>
        /// 性別の取得
        /// </summary>
        /// <param name="str">  性別の文字列</param>
        /// <returns>性別の種類</returns>
        //=============================================
        public int GetSex(string str)
        {

            // Only an exact match with "女" gives Female; "男", "?" and every other string give
            // Male, so None is never returned. A null str throws, because Equals is called on it.
            int sex = ClsSex.Male;

            if (str.Equals("女"))
                sex = ClsSex.Female;

            return sex;
        }


        /// <summary>
        /// 性別の取得
        /// </summary>
        /// <returns>性別</returns>
        //=============================================
        public string GetSexEnglish()
        {

            // English form of the stored code; any value other than 0 or 1 gives "None".
            string str = "None";

            switch (Sex)
            {
                case ClsSex.Male:
                    str = "Male";
                    break;


                case ClsSex.Female:
                    str = "Female";
                    break;
            }

            return str;
        }
    }
}
