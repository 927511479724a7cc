// Stand-in for the report library (jp.co.systembase.report.component): helpers for the design
// classes, which are thin wrappers over the design's Hashtable desc.
using System;
using System.Collections;

namespace jp.co.systembase.report.component
{
    public abstract class DescWrapper
    {
        public Hashtable Desc { get; set; }

        protected DescWrapper(Hashtable desc) { Desc = desc ?? new Hashtable(); }

        public object Get(string key) => Desc[key];
        public bool IsNull(string key) => Desc[key] == null;
        public Hashtable Child(string key) => Desc[key] as Hashtable ?? new Hashtable();

        internal static decimal Dec(object v, decimal def = 0m)
        {
            if (v == null) return def;
            try { return Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture); }
            catch { return def; }
        }
        internal static bool Bool(object v) => v is bool b ? b : v != null && !(v is bool) && Convert.ToBoolean(v);
        protected decimal D(string key, decimal def = 0m) => Dec(Desc[key], def);
        protected bool B(string key) => Desc[key] is bool b && b;
        protected bool Has(string key) => Desc[key] != null;
    }
}
