/*
 * Carries seven string values that ClsPrintNenjiKurikoshi adds to report global scope, each under
 * its property name.
 */
namespace PrjStaff2.Print
{
    internal class ClsNenjikurikoshiGlobalData
    {
        public string NendoStart { get; set; }
        public string G_name { get; set; }
        public string Gengo { get; set; }
        /// <summary>
        /// The four Kessai values are passed as separate keys, Kessai01 to Kessai04.
        /// </summary>
        public string Kessai01 { get; set; }
        public string Kessai02 { get; set; }
        public string Kessai03 { get; set; }
        public string Kessai04 { get; set; }

    }
}
