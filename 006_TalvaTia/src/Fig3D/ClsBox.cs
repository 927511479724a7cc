using TalvaTia.Fig;

namespace TalvaTia.Fig3D
{
    /// <summary>
    /// 直方体
    /// </summary>
    public class ClsBox
    {
        /// <summary>
        /// Pc and Pl are in the units of the caller; no conversion is done here.
        /// </summary>
        public ClsXYZ Pc = new ClsXYZ();  //中心位置
        public ClsXYZ Pl = new ClsXYZ();  //各辺長
        public double AngX = 0;  //X軸周りの角度
        /// <summary>
        /// Angles are stored only; nothing in this class applies them.
        /// </summary>
        public double AngY = 0;  //Y軸周りの角度
        public double AngZ = 0;  //Z軸周りの角度
    }
}
