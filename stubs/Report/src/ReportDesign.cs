// Stand-in for the report library (jp.co.systembase.report): the report design, a thin wrapper
// over the design's Hashtable (the .rrpt JSON).
using System.Collections;
using System.Collections.Generic;
using jp.co.systembase.report.component;

namespace jp.co.systembase.report
{
    public class ReportDesign
    {
        public Hashtable Desc { get; }
        public ReportSetting Setting { get; }

        public ReportDesign(Hashtable desc) : this(desc, new ReportSetting()) { }

        public ReportDesign(Hashtable desc, ReportSetting setting)
        {
            Desc = desc;
            Setting = setting;
        }

        public string Caption => Desc["caption"] as string;

        /// <summary>Every element desc of the design, in the order of its groups and contents.</summary>
        public IEnumerable<Hashtable> AllElementDescs()
        {
            return ElementsOf(Desc["group"] as Hashtable);
        }

        static IEnumerable<Hashtable> ElementsOf(Hashtable group)
        {
            if (group?["contents"] is ArrayList contents)
                foreach (var c in contents)
                {
                    if (!(c is Hashtable cd)) continue;
                    if (cd["elements"] is ArrayList els)
                        foreach (var e in els) if (e is Hashtable eh) yield return eh;
                    foreach (var e in ElementsOf(cd["group"] as Hashtable)) yield return e;
                }
        }

        /// <summary>The detail group's "max_count" (records a page), where the design says so.</summary>
        public int? RowsPerPage()
        {
            return MaxCount(Desc["group"] as Hashtable);
        }

        static int? MaxCount(Hashtable group)
        {
            if (group == null) return null;
            if (group["layout"] is Hashtable l && l["max_count"] != null)
            {
                int n = System.Convert.ToInt32(l["max_count"]);
                if (n > 0) return n;
            }
            if (group["contents"] is ArrayList contents)
                foreach (var c in contents)
                    if (c is Hashtable cd && MaxCount(cd["group"] as Hashtable) is int m) return m;
            return null;
        }
    }
}
