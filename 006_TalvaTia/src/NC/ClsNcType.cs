/*
 * Maps cutting-condition switches (1stCut, start direction, return length, BackCut) to integer NC
 * type codes. Set stores the four switches and builds NcType by adding bit flags to a repeat base.
 * GetNcType does the same and returns the code. GetCondition goes the other way and rebuilds the
 * switches for a known repeat code. Each instance holds one set of switches and its code.
 */
namespace TalvaTia.NC
{
    /// <summary>
    /// NCタイプ定義用クラス
    /// </summary>
    public class ClsNcType
    {
        /// <summary>
        /// Set adds these bit values to NcType. It always adds NC_Rpeat (64), so any code it builds
        /// lies from 64 to 79.
        /// </summary>
        const int NC_BackCut = 0x1;
        const int NC_Modori0 = 0x2;
        const int NC_Directn = 0x4;
        const int NC_1stCut = 0x8;
        const int NC_Opt01 = 0x10;
        const int NC_Opt02 = 0x20;
        const int NC_Rpeat = 0x40;

        public const int NC_2D = 11;
        public const int NC_2DRL = 16;
        public const int NC_2DNonOff = 15;
        public const int NC_2DTaper = 21;
        public const int NC_2DRpt01 = 31;
        public const int NC_2DRpt02 = 32;
        public const int NC_CtRpt01 = 33;
        public const int NC_CtRpt02 = 34;
        public const int NC_CtRpt03 = 35;
        public const int NC_2DArea1 = 61;

        /// <summary>
        /// These values are exactly what Set computes for the switches GetCondition gives them,
        /// e.g. NC_CtRpt12 = 64 + 4 = 68.
        /// </summary>
        public const int NC_CtRpt11 = 64;
        public const int NC_CtRpt12 = 68;
        public const int NC_CtRpt13 = 65;

        public const int NC_CtRpt21 = 72;
        public const int NC_CtRpt22 = 76;
        public const int NC_CtRpt23 = 73;
        public const int NC_CtRpt24 = 74;
        public const int NC_CtRpt25 = 78;
        public const int NC_CtRpt26 = 75;

        public int Sw1stCut = 0;            // 1stCut 0:1stCutなし, 1:1stCutあり
        public int SwDirection = 0;         // Direction 0:上向きスタート, 1:下向きスタート
        public int SwModoriLen = 0;         // Modori 0:短い方に戻り 1:長い方に戻り
        public int SwBackCut = 0;           // BackCut 0:BackCutなし,1:BackCutあり
        public int NcType = 0;

        public ClsNcType()
        {
            Init();
        }

        public void Init()
        {
            Sw1stCut = 0;            // 1stCut 0:1stCutなし, 1:1stCutあり
            SwDirection = 0;         // Direction 0:上向きスタート, 1:下向きスタート
            SwModoriLen = 0;         // Modori 0:短い方に戻り 1:長い方に戻り
            SwBackCut = 0;           // BackCut 0:BackCutなし,1:BackCutあり
            NcType = 0;
        }

        /// <summary>
        /// NCTypeによる基本加工条件を取得
        /// </summary>
        public ClsNcType GetCondition(int cc)
        {
            // Returns a new object and leaves this instance unchanged. A code not listed below
            // comes back with every switch 0 and NcType 0.
            ClsNcType k = new ClsNcType();
            // Codes 33 to 35 get the same switches as 64, 68 and 65, so the NcType returned is 64,
            // 68 or 65.
            if (cc == NC_CtRpt01) k.Set(0, 0, 0, 0);
            if (cc == NC_CtRpt02) k.Set(0, 1, 0, 0);
            if (cc == NC_CtRpt03) k.Set(0, 0, 0, 1);

            if (cc == NC_CtRpt11) k.Set(0, 0, 0, 0);
            if (cc == NC_CtRpt12) k.Set(0, 1, 0, 0);
            if (cc == NC_CtRpt13) k.Set(0, 0, 0, 1);

            // Example: NC_CtRpt25 (78) sets 1stCut, Direction and Modori, and Set gives 64 + 8 + 4
            // + 2 = 78.
            if (cc == NC_CtRpt21) k.Set(1, 0, 0, 0);
            if (cc == NC_CtRpt22) k.Set(1, 1, 0, 0);
            if (cc == NC_CtRpt23) k.Set(1, 0, 0, 1);
            if (cc == NC_CtRpt24) k.Set(1, 0, 1, 0);
            if (cc == NC_CtRpt25) k.Set(1, 1, 1, 0);
            if (cc == NC_CtRpt26) k.Set(1, 0, 1, 1);

            return k;
        }

        /// <summary>
        /// NCでの加工条件をSetする
        /// </summary>
        public void Set(int Cut1st, int SwDirect, int SwModori, int SwBack)
        {
            Sw1stCut = Cut1st;
            SwDirection = SwDirect;
            SwModoriLen = SwModori;
            SwBackCut = SwBack;

            // A switch adds its bit only when it is above zero, but the raw value, such as a
            // negative or a 2, is still stored.
            int n = NC_Rpeat;
            if (Sw1stCut > 0) n += NC_1stCut;
            if (SwDirection > 0) n += NC_Directn;
            if (SwModoriLen > 0) n += NC_Modori0;
            if (SwBackCut > 0) n += NC_BackCut;
            NcType = n;
        }

        /// <summary>
        /// NCでの加工条件をSetする
        /// </summary>
        public int GetNcType(int Cut1st, int SwDirect, int SwModori, int SwBack)
        {
            // Overwrites this instance's switches and NcType before returning the code.
            Set(Cut1st, SwDirect, SwModori, SwBack);
            return NcType;
        }

    }
}
