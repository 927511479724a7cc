// Stand-in for the report library (jp.co.systembase.report): the report design, a thin wrapper
// over the design's Hashtable (the .rrpt JSON).
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using jp.co.systembase.report.component;

namespace jp.co.systembase.report
{
    public class ReportDesign : DescWrapper
    {
        public ReportSetting Setting { get; }
        public PaperDesign PaperDesign { get; set; }
        public GroupDesign GroupDesign { get; set; }
        readonly Dictionary<object, Image> imageCache = new Dictionary<object, Image>(new CacheKeyComparer());

        /// <summary>Keys are (desc, key) pairs: the same desc object and key name.</summary>
        class CacheKeyComparer : IEqualityComparer<object>
        {
            public new bool Equals(object a, object b) => a is System.Tuple<Hashtable, string> x && b is System.Tuple<Hashtable, string> y && ReferenceEquals(x.Item1, y.Item1) && x.Item2 == y.Item2;
            public int GetHashCode(object o) => o is System.Tuple<Hashtable, string> t ? System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(t.Item1) ^ (t.Item2 ?? "").GetHashCode() : 0;
        }

        public ReportDesign(Hashtable desc) : this(desc, new ReportSetting()) { }

        public ReportDesign(Hashtable desc, ReportSetting setting) : base(desc)
        {
            Setting = setting ?? new ReportSetting();
            LoadDesc();
            LoadSubDesc();
        }

        /// <summary>Reads the report's own settings (the paper) again from the desc.</summary>
        public void LoadDesc()
        {
            PaperDesign = new PaperDesign(Child("paper"));
        }

        /// <summary>Builds the groups and contents again from the desc.</summary>
        public void LoadSubDesc()
        {
            if (!(Desc["group"] is Hashtable)) Desc["group"] = new Hashtable();
            GroupDesign = new GroupDesign((Hashtable)Desc["group"], this, null);
        }

        public string Caption => Desc["caption"] as string;
        public string Id => Desc["id"] as string;
        public string Memo => Desc["memo"] as string;
        public Hashtable CustomFields => Desc["custom_fields"] as Hashtable;

        /// <summary>Every group design of the report, depth first.</summary>
        public IEnumerable<GroupDesign> AllGroupDesigns() => GroupDesign.AllGroupDesigns();

        public GroupDesign FindGroupDesign(string id)
        {
            foreach (var g in AllGroupDesigns()) if (g.Id == id) return g;
            return null;
        }

        /// <summary>The image held in a desc (an element's) as Base64 text under the key; decoded
        /// once and cached by the desc and key.</summary>
        public Image GetImage(Hashtable desc, string key)
        {
            var k = CacheKey(desc, key);
            if (imageCache.TryGetValue(k, out var img)) return img;
            if (!(desc[key] is string s) || s == "") return null;
            img = new Bitmap(new System.IO.MemoryStream(System.Convert.FromBase64String(s)));
            imageCache[k] = img;
            return img;
        }

        public Image GetImage(ElementDesign design, string key) => GetImage(design.Desc, key);
        public Image GetImage(ElementDesign design) => GetImage(design.Desc, "image");

        public void CreateImageCache(Hashtable desc, string key, Image image) => imageCache[CacheKey(desc, key)] = image;
        public void RemoveImageCache(Hashtable desc, string key) => imageCache.Remove(CacheKey(desc, key));

        /// <summary>Drops the cached images of every key of the desc.</summary>
        public void RemoveImageCache(Hashtable desc)
        {
            foreach (var k in new List<object>(imageCache.Keys))
                if (k is System.Tuple<Hashtable, string> t && ReferenceEquals(t.Item1, desc)) imageCache.Remove(k);
        }

        static object CacheKey(Hashtable desc, string key) => System.Tuple.Create(desc, key);

        /// <summary>Every element desc of the design, in the order of its groups and contents.</summary>
        public IEnumerable<Hashtable> AllElementDescs()
        {
            foreach (var g in AllGroupDesigns())
                foreach (var c in g.ContentDesigns)
                    if (c.Desc["elements"] is ArrayList els)
                        foreach (var e in els) if (e is Hashtable eh) yield return eh;
        }

        /// <summary>The first "max_count" (records a page) of a group, where the design says so.</summary>
        public int? RowsPerPage()
        {
            foreach (var g in AllGroupDesigns())
                if (g.Layout.Desc["max_count"] != null)
                {
                    int n = System.Convert.ToInt32(g.Layout.Desc["max_count"]);
                    if (n > 0) return n;
                }
            return null;
        }
    }
}
