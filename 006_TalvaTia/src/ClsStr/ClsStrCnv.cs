/*
 * Converts kana between hiragana, full-width katakana and half-width katakana by plain string
 * replacement. ClsCharList loads a table of "hiragana,katakana,half-width" triples into ClsChar
 * objects. Each conversion runs the input through every entry's Replace in table order, so on an
 * empty list the input comes back unchanged. For half-width input, the two-char voiced forms are
 * converted first and the one-char forms afterwards.
 */
using System;

namespace TalvaTia.ClsStr
{
    public class ClsStrCnv
    {
        private ClsCharList cCharList = new ClsCharList();

        public string StrCnvtZenHiragana2HanKana(string str)
        {
            cCharList.Init();
            string strr = "";
            return strr;
        }

    }

    /// <summary>
    /// One table triple; each method replaces every occurrence of one form with another across the
    /// whole string.
    /// </summary>
    class ClsChar
    {
        private string strZenHira = "";
        private string strZenKana = "";
        private string strHankaku = "";

        public void Set(string str)
        {
            // Needs at least two commas; the three parts go, in order, to the hiragana, katakana
            // and half-width fields.
            string[] wstr = str.Split(',');
            strZenHira = wstr[0];
            strZenKana = wstr[1];
            strHankaku = wstr[2];
        }
        public string ZenHira2Han(string str)
        {
            string rstr = str.Replace(strZenHira,strHankaku);
            return rstr;
        }
        public string ZenKana2Han(string str)
        {
            string rstr = str.Replace(strZenKana, strHankaku);
            return rstr;
        }
        public string Han2ZenHira(string str)
        {
            string rstr = str.Replace(strHankaku,strZenHira);
            return rstr;
        }
        public string Han2ZenKana(string str)
        {
            string rstr = str.Replace(strHankaku,strZenKana);
            return rstr;
        }
    }

    class ClsCharList : System.Collections.ArrayList
    {

        /// <summary>
        /// Voiced and semi-voiced entries use two half-width chars, a base plus a mark, while the
        /// others use one. The small kana share their half-width form with the full-size ones.
        /// </summary>
        private string[] strList = {
                                       "あ,ア,ｱ","い,イ,ｲ","う,ウ,ｳ","え,エ,ｴ","お,オ,ｵ"
                                       ,"か,カ,ｶ","き,キ,ｷ","く,ク,ｸ","け,ケ,ｹ","こ,コ,ｺ"
                                       ,"さ,サ,ｻ","し,シ,ｼ","す,ス,ｽ","せ,セ,ｾ","そ,ソ,ｿ"
                                       ,"た,タ,ﾀ","ち,チ,ﾁ","つ,ツ,ﾂ","て,テ,ﾃ","と,ト,ﾄ"
                                       ,"な,ナ,ﾅ","に,ニ,ﾆ","ぬ,ヌ,ﾇ","ね,ネ,ﾈ","の,ノ,ﾉ"
                                       ,"は,ハ,ﾊ","ひ,ヒ,ﾋ","ふ,フ,ﾌ","へ,ヘ,ﾍ","ほ,ホ,ﾎ"
                                       ,"ま,マ,ﾏ","み,ミ,ﾐ","む,ム,ﾑ","め,メ,ﾒ","も,モ,ﾓ"
                                       ,"や,ヤ,ﾔ","ゆ,ユ,ﾕ","よ,ヨ,ﾖ","ら,ラ,ﾗ","り,リ,ﾘ"
                                       ,"る,ル,ﾙ","れ,レ,ﾚ","ろ,ロ,ﾛ","わ,ワ,ﾜ","を,ヲ,ｦ","ん,ン,ﾝ"
                                       ,"が,ガ,ｶﾞ","ぎ,ギ,ｷﾞ","ぐ,グ,ｸﾞ","げ,ゲ,ｹﾞ","ご,ゴ,ｺﾞ"
                                       ,"ざ,ザ,ｻﾞ","じ,ジ,ｼﾞ","ず,ズ,ｽﾞ","ぜ,ゼ,ｾﾞ","ぞ,ゾ,ｿﾞ"
                                       ,"だ,ダ,ﾀﾞ","ぢ,ヂ,ﾁﾞ","づ,ヅ,ﾂﾞ","で,デ,ﾃﾞ","ど,ド,ﾄﾞ"
                                       ,"ば,バ,ﾊﾞ","び,ビ,ﾋﾞ","ぶ,ブ,ﾌﾞ","べ,ベ,ﾍﾞ","ぼ,ボ,ﾎﾞ"
                                       ,"ぱ,パ,ﾊﾟ","ぴ,ピ,ﾋﾟ","ぷ,プ,ﾌﾟ","ぺ,ペ,ﾍﾟ","ぽ,ポ,ﾎﾟ"
                                       ,"ぁ,ァ,ｱ","ぃ,ィ,ｲ","ぅ,ゥ,ｳ","ぇ,ェ,ｴ","ぉ,ォ,ｵ"
                                       ,"ゃ,ャ,ﾔ","ゅ,ュ,ﾕ","ょ,ョ,ﾖ"
                                   };
        public void Init()
        {
            // Appends without clearing first, so a second call repeats every entry.
            foreach (string str in strList)
            {
                this.Set(str);
            }

        }

        public void Set(string str)
        {
            ClsChar cc = new ClsChar();
            cc.Set(str);
            this.Add(cc);
        }
        public string StrCnvtZenHira2Hankaku(string str)
        {
            string rslt = str;
            foreach(ClsChar ccc in this)
            {
                rslt = ccc.ZenHira2Han(rslt);
            }
            return rslt;
        }
        public string StrCnvtZenKana2Hankaku(string str)
        {
            string rslt = str;
            foreach (ClsChar ccc in this)
            {
                rslt = ccc.ZenKana2Han(rslt);
            }
            return rslt;
        }
        // Two-char half-width forms go first, so a voiced pair is not split by its plain kana.
        private string VoicedPairsFirst(string rslt, Func<ClsChar, string, string> cnv)
        {
            // An entry's replacement is kept only when it makes the text shorter, which happens
            // only when a two-char half-width form becomes one full-width char. "ｶﾞ" to "ガ" is
            // kept, while "ｶ" to "カ" keeps the length and is discarded.
            foreach (ClsChar ccc in this)
            {
                string tmp = cnv(ccc, rslt);
                if (tmp.Length < rslt.Length)
                {
                    rslt = tmp;
                }
            }
            return rslt;
        }
        public string StrCnvtHankaku2ZenHira(string str)
        {
            string rslt = str;
            rslt = VoicedPairsFirst(rslt, (ccc, s) => ccc.Han2ZenHira(s));
            // This plain pass converts the remaining one-char forms; the voiced pairs are already
            // gone, so no base char here has a mark after it.
            foreach (ClsChar ccc in this)
            {
                rslt = ccc.Han2ZenHira(rslt);
            }
            return rslt;
        }
        public string StrCnvtHankaku2ZenKana(string str)
        {
            string rslt = str;
            rslt = VoicedPairsFirst(rslt, (ccc, s) => ccc.Han2ZenKana(s));
            foreach (ClsChar ccc in this)
            {
                rslt = ccc.Han2ZenKana(rslt);
            }
            return rslt;
        }
    }
}
