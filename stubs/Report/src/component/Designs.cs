// Stand-in for the report library (jp.co.systembase.report.component): group, content and element
// designs and their layouts, thin wrappers over their Hashtable descs.
using System.Collections;
using System.Collections.Generic;

namespace jp.co.systembase.report.component
{
    public class GroupDesign : DescWrapper
    {
        public ReportDesign ReportDesign { get; }
        public ContentDesign ParentContentDesign { get; set; }
        public GroupLayoutDesign Layout { get; private set; }
        public List<ContentDesign> ContentDesigns { get; set; } = new List<ContentDesign>();

        public GroupDesign(Hashtable desc, ReportDesign reportDesign, ContentDesign parentContentDesign) : base(desc)
        {
            ReportDesign = reportDesign;
            ParentContentDesign = parentContentDesign;
            LoadDesc();
            if (Desc["contents"] is ArrayList contents)
                foreach (var c in contents)
                    if (c is Hashtable h) ContentDesigns.Add(new ContentDesign(h, this, null));
        }

        /// <summary>Reads the group's own settings again after its desc changed; the contents stay.</summary>
        public void LoadDesc() => Layout = new GroupLayoutDesign(Child("layout"));

        public string Id => Desc["id"] as string;
        public Hashtable CustomFields => Desc["custom_fields"] as Hashtable;
        public List<string> Keys => Strings(Desc["keys"]);
        public List<string> SortKeys => Strings(Desc["sort_keys"]);
        public GroupSplitStringDesign SplitString => Desc["split_string"] is Hashtable h ? new GroupSplitStringDesign(h) : null;

        static List<string> Strings(object o)
        {
            if (!(o is ArrayList a)) return null;
            var l = new List<string>();
            foreach (var x in a) l.Add(System.Convert.ToString(x));
            return l;
        }
        public bool Detail => B("detail");
        public Report.ECrosstabPartType CrosstabPartType
        {
            get
            {
                switch (Desc["crosstab"] as string)
                {
                    case "root": return Report.ECrosstabPartType.ROOT;
                    case "caption": return Report.ECrosstabPartType.CAPTION;
                    case "vdetail": return Report.ECrosstabPartType.VDETAIL;
                    case "hdetail": return Report.ECrosstabPartType.HDETAIL;
                    case "summary": return Report.ECrosstabPartType.SUMMARY;
                    default: return Report.ECrosstabPartType.NONE;
                }
            }
        }

        public IEnumerable<GroupDesign> AllGroupDesigns()
        {
            yield return this;
            foreach (var c in ContentDesigns)
                foreach (var g in c.AllGroupDesigns()) yield return g;
        }

        /// <summary>The content whose records are summed ("aggregate_src"), else the first.</summary>
        public ContentDesign GetAggregateSrcContentDesign()
        {
            foreach (var c in ContentDesigns) if (c.AggregateSrc) return c;
            return ContentDesigns.Count > 0 ? ContentDesigns[0] : null;
        }

    }

    public class ContentDesign : DescWrapper
    {
        /// <summary>The group that holds the content (for a sub-content, its base content's group).</summary>
        public GroupDesign ParentGroupDesign { get; set; }
        /// <summary>For a sub-content, the content it stands in; else Nothing.</summary>
        public ContentDesign BaseContentDesign { get; set; }
        public GroupDesign GroupDesign { get; set; }
        public ContentSizeDesign Size { get; private set; }
        public SubContentLayoutDesign Layout { get; private set; }
        /// <summary>The sub-contents ("sub"), or Nothing when there are none.</summary>
        public List<ContentDesign> SubContentDesigns { get; set; }

        public ContentDesign(Hashtable desc) : this(desc, null, null) { }

        public ContentDesign(Hashtable desc, GroupDesign parentGroupDesign) : this(desc, parentGroupDesign, null) { }

        public ContentDesign(Hashtable desc, GroupDesign parentGroupDesign, ContentDesign baseContentDesign) : base(desc)
        {
            ParentGroupDesign = parentGroupDesign;
            BaseContentDesign = baseContentDesign;
            LoadDesc();
            if (Desc["group"] is Hashtable g)
                GroupDesign = new GroupDesign(g, parentGroupDesign?.ReportDesign ?? baseContentDesign?.GetReportDesign(), this);
            if (Desc["sub"] is ArrayList subs)
            {
                SubContentDesigns = new List<ContentDesign>();
                foreach (var s in subs)
                    if (s is Hashtable h) SubContentDesigns.Add(new ContentDesign(h, parentGroupDesign, this));
            }
        }

        /// <summary>Reads the content's own settings again after its desc changed; the group and sub-contents stay.</summary>
        public void LoadDesc()
        {
            Size = new ContentSizeDesign(Child("size"));
            Layout = new SubContentLayoutDesign(Child("layout"));
        }

        public string Id => Desc["id"] as string;
        public string Caption => Desc["caption"] as string;
        public Hashtable Variables => Desc["variables"] as Hashtable;
        public string ExistenceCond => Desc["existence_cond"] as string;
        public string VisibilityCond => Desc["visibility_cond"] as string;
        public bool Background => B("background");
        public bool AggregateSrc => B("aggregate_src");

        public ReportDesign GetReportDesign() => ParentGroupDesign?.ReportDesign ?? BaseContentDesign?.GetReportDesign();

        public int GetIndex() => ParentGroupDesign == null ? -1 : ParentGroupDesign.ContentDesigns.IndexOf(this);
        public int GetSubIndex() => BaseContentDesign == null ? -1 : BaseContentDesign.SubContentDesigns.IndexOf(this);

        public IEnumerable<GroupDesign> AllGroupDesigns()
        {
            if (GroupDesign != null)
                foreach (var g in GroupDesign.AllGroupDesigns()) yield return g;
            if (SubContentDesigns != null)
                foreach (var s in SubContentDesigns)
                    foreach (var g in s.AllGroupDesigns()) yield return g;
        }
    }

    public class ElementDesign : DescWrapper
    {
        public ElementDesign(Hashtable desc) : base(desc) { }

        /// <summary>The element's desc as the content's element list holds it.</summary>
        public Hashtable Base => Desc;

        public Region GetRegion(Region contentRegion) => new ElementLayoutDesign(Child("layout")).GetRegion(contentRegion);
    }

    /// <summary>The element designs of a content.</summary>
    public class ElementDesigns : List<ElementDesign>
    {
        public ElementDesigns(ContentDesign contentDesign)
        {
            if (contentDesign.Desc["elements"] is ArrayList els)
                foreach (var e in els) if (e is Hashtable h) Add(new ElementDesign(h));
        }
    }

    /// <summary>"x1","y1","x2","y2" of an element, from the content's top left, or from its right or
    /// bottom edge where "rev_x1" ... says so; a missing x2 or y2 is the far edge.</summary>
    public class ElementLayoutDesign : SubContentLayoutDesign
    {
        public ElementLayoutDesign(Hashtable desc) : base(desc) { }
    }

    /// <summary>"layout" of a sub-content: x1..y2, each optionally measured from the far edge ("rev_x1" ...).</summary>
    public class SubContentLayoutDesign : DescWrapper
    {
        public SubContentLayoutDesign(Hashtable desc) : base(desc) { }
        public decimal X1 => D("x1");
        public decimal Y1 => D("y1");
        public decimal X2 => D("x2");
        public decimal Y2 => D("y2");
        public bool SpecX1 => Has("x1");
        public bool SpecY1 => Has("y1");
        public bool SpecX2 => Has("x2");
        public bool SpecY2 => Has("y2");
        public bool RevX1 => B("rev_x1");
        public bool RevY1 => B("rev_y1");
        public bool RevX2 => B("rev_x2");
        public bool RevY2 => B("rev_y2");

        public Region GetRegion(Region r)
        {
            var s = new Region(r);
            if (SpecX1) s.Left = RevX1 ? r.Right - X1 : r.Left + X1;
            if (SpecY1) s.Top = RevY1 ? r.Bottom - Y1 : r.Top + Y1;
            if (SpecX2) s.Right = RevX2 ? r.Right - X2 : r.Left + X2;
            if (SpecY2) s.Bottom = RevY2 ? r.Bottom - Y2 : r.Top + Y2;
            s.MaxBottom = System.Math.Max(s.Bottom, r.MaxBottom);
            s.MaxRight = System.Math.Max(s.Right, r.MaxRight);
            return s;
        }
    }

    /// <summary>"size" of a content: "initial" (from the far edge where "rev_initial"), "max", "not_extendable".</summary>
    public class ContentSizeDesign : DescWrapper
    {
        public ContentSizeDesign(Hashtable desc) : base(desc) { }
        public decimal Initial => D("initial");
        public decimal Max => D("max");
        public bool SpecInitial => Has("initial");
        public bool SpecMax => Has("max");
        public bool RevInitial => B("rev_initial");
        public bool NotExtendable => B("not_extendable");
        public string InitialExp => Desc["initial_exp"] as string;
        public string MaxExp => Desc["max_exp"] as string;
    }

    /// <summary>"layout" of a group: "direction", "x", "y", "size", "locates", "max_count".</summary>
    public class GroupLayoutDesign : DescWrapper
    {
        public GroupLayoutDesign(Hashtable desc) : base(desc)
        {
            if (Desc["locates"] is ArrayList l)
            {
                Locates = new List<GroupLocateDesign>();
                foreach (var o in l) if (o is Hashtable h) Locates.Add(new GroupLocateDesign(h));
            }
        }
        public Report.EDirection Direction =>
            (Desc["direction"] as string) == "horizontal" ? Report.EDirection.HORIZONTAL : Report.EDirection.VERTICAL;
        public decimal X => D("x");
        public decimal Y => D("y");
        public decimal Size => D("size");
        public bool SpecSize => Has("size");
        public List<GroupLocateDesign> Locates { get; }
        public int MaxCount => (int)D("max_count");
        public string MaxCountExp => Desc["max_count_exp"] as string;
        public bool BottomRow => B("bottom_row");

        /// <summary>The group's region in its parent content's region.</summary>
        public Region GetRegion(Region parent)
        {
            var r = new Region(parent);
            decimal x = X, y = Y;
            if (Locates != null && Locates.Count > 0) { x = Locates[0].X; y = Locates[0].Y; }
            r.Left = parent.Left + x;
            r.Top = parent.Top + y;
            if (SpecSize)
            {
                if (Direction == Report.EDirection.HORIZONTAL) r.Right = r.Left + Size;
                else r.Bottom = r.Top + Size;
            }
            r.MaxBottom = r.Bottom;
            r.MaxRight = r.Right;
            return r;
        }
    }

    /// <summary>"split_string" of a group: the field "key" that receives each line of the text "exp".</summary>
    public class GroupSplitStringDesign : DescWrapper
    {
        public GroupSplitStringDesign(Hashtable desc) : base(desc) { }
        public string Key => Desc["key"] as string;
        public string Exp => Desc["exp"] as string;
        public decimal Width => D("width");
    }

    public class GroupLocateDesign : DescWrapper
    {
        public GroupLocateDesign(Hashtable desc) : base(desc) { }
        public decimal X => D("x");
        public decimal Y => D("y");
    }
}
