namespace FeeEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// CSVの欄の番号
    /// </summary>
    public static class StaticNumber
    {
        public const int num00 = 0, num01 = 1, num02 = 2, num03 = 3, num04 = 4, num05 = 5, num06 = 6, num07 = 7,
            num08 = 8, num09 = 9, num10 = 10, num11 = 11, num12 = 12, num13 = 13, num14 = 14, num15 = 15;
    }
}
