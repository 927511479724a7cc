namespace TalvaTia.SET
{
    /// <summary>Colours (ClsColor indices) in which editing draws its figures.</summary>
    public class ClsEm
    {
        public class eCOLID
        {
            public const int eBACK = ClsColor.LColor_BACK;       // 下地色で消す
            public const int eCHKD = ClsColor.LColor_MYCOLOR1;   // ベース図形
            public const int ePIK = ClsColor.LColor_MYCOLOR2;    // 選択図形
        }
    }
}
