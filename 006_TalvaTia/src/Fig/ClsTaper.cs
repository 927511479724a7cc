/*
 * Holds four float values and one string, all public, defaulting to zero and empty.
 */
namespace TalvaTia.Fig{
    public class ClsTaper{
        public float Th = 0;
        public float Ch = 0;
        public float Rr = 0;
        public float Rk = 0;
        public string strNc = "";

        public ClsTaper(){
        }
    }
}
