/*
 * Holds a sphere's centre, radius and colour code, with Set copying the centre point and storing
 * the other two values.
 */
namespace TalvaTia.Fig3D {
    using System.Windows.Forms;
    using TalvaTia.Fig;

    public class ClsSphere {
        public ClsXYZ Cp = new ClsXYZ();
        public double rr = 0.0;
        public int Col = 9;

        // コンストラクタ
        public ClsSphere() {

        }
        // set
        public void Set( ClsXYZ cp , double rl , int col ) {
            this.Cp.Set( cp );
            this.rr = rl;
            this.Col = col;
        }

    }
}
