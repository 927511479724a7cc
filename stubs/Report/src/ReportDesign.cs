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
        public PaperDesign PaperDesign { get; private set; }
        public GroupDesign GroupDesign { get; private set; }
        readonly Dictionary<string, Image> imageCache = new Dictionary<string, Image>();

        public ReportDesign(Hashtable desc) : this(desc, new ReportSetting()) { }

        public ReportDesign(Hashtable desc, ReportSetting setting) : base(desc)
        {
            Setting = setting ?? new ReportSetting();
            LoadDesc(desc);
        }

        public void LoadDesc(Hashtable desc)
        {
            Desc = desc;
            PaperDesign = new PaperDesign(Child("paper"));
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

        /// <summary>An image held in the design as Base64 text under the key in the element's desc.</summary>
        public Image GetImage(ElementDesign design, string key)
        {
            if (!(design.Get(key) is string s) || s == "") return null;
            if (imageCache.TryGetValue(s, out var img)) return img;
            img = new Bitmap(new System.IO.MemoryStream(System.Convert.FromBase64String(s)));
            imageCache[s] = img;
            return img;
        }

        public Image GetImage(ElementDesign design) => GetImage(design, "image");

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
