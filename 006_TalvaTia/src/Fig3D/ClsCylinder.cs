using TalvaTia.Fig;

namespace TalvaTia.Fig3D
{
    /// <summary>
    /// 円柱
    /// </summary>
    public class ClsCylinder
    {
        public ClsXYZ Pc = new ClsXYZ();  //中心位置
        public double ra = 0;  //外円半径
        public double rb = 0;  //内円半径
        /// <summary>
        /// ra, rb and ll are stored only; nothing here checks that rb is below ra.
        /// </summary>
        public double ll = 0;  //中心軸長さ
        public double AngX = 0;  //X軸周りの角度
        public double AngY = 0;  //Y軸周りの角度
        public double AngZ = 0;  //Z軸周りの角度
    }
}
