/*
 * Holds one INSERT entity read from DXF group codes: the name of the block it places, its
 * insertion point, its rotation and its per-axis scale. DxfSet fills it one code at a time, and
 * ClsDxfBlockList finds the block to expand by matching Name.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    public class ClsDxfInsert
    {
        public string Name = "";
        public ClsXYZ Sp = new ClsXYZ();

        /// <summary>
        /// The scale factors start at 1, so a file without codes 41 to 43 leaves the block
        /// unscaled.
        /// </summary>
        public double Angl = 0;
        public double SclX = 1.0;
        public double SclY = 1.0;
        public double SclZ = 1.0;

        // Initialize
        public void Init()
        {
            // Scale and angle are reset to their defaults as well.
            Name = "";
            Sp.Init();
            Angl = 0;
            SclX = 1.0;
            SclY = 1.0;
            SclZ = 1.0;
        }

        // Set Dxf Data
        public ClsDxfInsert DxfSet(int no, string str)
        {
            // Values are stored exactly as parsed, and the angle is not converted to radians here.
            // Unknown codes are ignored, and this is returned for chaining.
            switch (no) {
            case 2:
                Name = str;
                break;
            case 10:
                Sp.x = ClsValue.StrToDouble(str);
                break;
            case 20:
                Sp.y = ClsValue.StrToDouble(str);
                break;
            case 30:
                Sp.z = ClsValue.StrToDouble(str);
                break;
            case 41:
                SclX = ClsValue.StrToDouble(str);
                break;
            case 42:
                SclY = ClsValue.StrToDouble(str);
                break;
            case 43:
                SclZ = ClsValue.StrToDouble(str);
                break;
            case 50:
                Angl = ClsValue.StrToDouble(str);
                break;
            }
            return this;
        }

        // Set 
        public void Set(ClsDxfInsert obj)
        {
            Name = obj.Name;
            // Sp is copied into this insert's own point, so later changes to obj do not move it.
            Sp.Set(obj.Sp);
            Angl = obj.Angl;
            SclX = obj.SclX;
            SclY = obj.SclY;
            SclZ = obj.SclZ;
        }
    }
}
