/*
 * Maps an integer to one of sixteen light background colours by cycling through a fixed table, so
 * neighbouring numbers get different colours.
 */
using System.Drawing;
//色保存関数
//
namespace TalvaTia.DB {
    // BackColor設定 dbRegistで使っている
    //  install DB選択
    //
    public  class ClsBackColor {

        public  Color GetCol( int no ) {
            Color cl = Color.Pink;
            // The modulo wraps larger values, e.g. 17 gives 1 and LightCoral; a negative number
            // keeps its sign in C#, so -1 gives -1 and falls to the Pink default.
            switch( no % 16 ){
                case 0: cl = Color.LightBlue;   break;
                case 1: cl = Color.LightCoral;  break;
                case 2: cl = Color.LightCyan;   break;
                case 3: cl = Color.LightGoldenrodYellow;   break;
                case 4: cl = Color.LightGray;   break;
                case 5: cl = Color.LightGreen;   break;
                case 6: cl = Color.LightPink;   break;
                case 7: cl = Color.LightSalmon;   break;
                case 8: cl = Color.LightSeaGreen;   break;
                case 9: cl = Color.LightSkyBlue;   break;
                case 10: cl = Color.LightSlateGray;   break;
                case 11: cl = Color.LightSteelBlue;   break;
                case 12: cl = Color.LightYellow;   break;
                case 13: cl = Color.Lime;   break;
                case 14: cl = Color.LimeGreen;   break;
                case 15: cl = Color.Orange;   break;
                default:  cl = Color.Pink;break;
            }
            return cl;
        }
    }
}
