/*
 * Holds the values ClsPrintSyukkinKyuuka adds to report global scope; SyokuCDKBN is added under
 * two keys.
 */
using System;

namespace PrjStaff2.Print
{
    class ClsSyukkinKyuukaGlobalData
    {
        public string G_Name { get; set; }
        public DateTime KijyunYMD { get; set; }
        public int SyokuCDKBN { get; set; }
    }
}
