/*
 * Holds the values that ClsPrintJidouteate adds to report global scope, each under the same name
 * as its property.
 */
using System;

namespace PrjStaff2.Print
{
    public class ClsJidouteateGlovalData
    {
        public int G_GakkoNo { get; set; }
        public DateTime NendoStart { get; set; }
        public DateTime NendoEnd { get; set; }
        public int SikyuTuki { get; set; }
        public DateTime SikyuYMD { get; set; }
        public string G_Name { get; set; }
        public string G_KoucyoName { get; set; }
        public DateTime G_HassoDay { get; set; }

    }
}
