namespace TalvaTia.CSV
{
    /// <summary>
    /// ClsComb
    /// Combのデータを課数分持つで参照するためのクラスです。
    /// Kしてライブラリに加えました。
    /// </summary>
    public class ClsComb : System.Collections.ArrayList
    {
        /// <summary>
        /// Each ClsComb is itself a list. No starts at 0 and is never changed inside this class.
        /// </summary>
        public int No = 0;
    }

    /// <summary>
    /// 上記クラスをArrayListで管理するためのクラスです。
    /// </summary>
    public class ClsCombList : System.Collections.ArrayList
    {
    }
}
