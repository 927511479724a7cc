// Stand-in for the report library (jp.co.systembase.report.component): the filled groups and
// contents of a report and their plain scan into regions.
using System;
using System.Collections.Generic;
using jp.co.systembase.report.scanner;

namespace jp.co.systembase.report.component
{
    public class EvalException : Exception
    {
        public EvalException(string message) : base(message) { }
        public EvalException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>The instances of one group design's contents.</summary>
    public class Groups
    {
        public Report Report { get; }
        public GroupDesign Design { get; }
        public Content ParentContent { get; }
        public List<Content> Contents { get; } = new List<Content>();

        public Groups(Report report, GroupDesign design, Content parentContent)
        {
            Report = report; Design = design; ParentContent = parentContent;
            foreach (var cd in design.ContentDesigns)
                if (report.Customizer == null || report.Customizer.IsContentVisible(design, cd))
                    Contents.Add(new Content(this, cd));
        }

        public void Scan(IScanner scanner, GroupRange range, Region paperRegion) =>
            Scan(scanner, range, paperRegion, paperRegion, new ContentState(new GroupState()));

        /// <summary>Contents follow each other along the group's direction. A content with a set
        /// "initial" size takes it (from the far edge where "rev_initial"); one without takes what
        /// the contents after it leave.</summary>
        public void Scan(IScanner scanner, GroupRange range, Region paperRegion, Region parentRegion, ContentState state)
        {
            var layout = Design.Layout;
            bool vertical = layout.Direction == Report.EDirection.VERTICAL;
            var gr = layout.GetRegion(parentRegion);
            decimal pos = vertical ? gr.Top : gr.Left;
            decimal end = vertical ? gr.Bottom : gr.Right;
            for (int i = 0; i < Contents.Count; i++)
            {
                var size = Contents[i].Design.Size;
                decimal rest = 0;
                for (int j = i + 1; j < Contents.Count; j++)
                {
                    var s = Contents[j].Design.Size;
                    if (s.SpecInitial && !s.RevInitial) rest += s.Initial;
                }
                decimal next;
                if (size.SpecInitial && !size.RevInitial) next = pos + size.Initial;
                else next = Math.Max(pos, end - rest - (size.SpecInitial ? size.Initial : 0));
                var r = new Region(gr);
                if (vertical) { r.Top = pos; r.Bottom = next; } else { r.Left = pos; r.Right = next; }
                r.MaxBottom = gr.Bottom;
                r.MaxRight = gr.Right;
                var c = Contents[i];
                c.Scan(scanner, range, paperRegion, gr, r, state, new Evaluator(c, state));
                pos = next;
            }
        }
    }

    public class Content
    {
        public Groups ParentGroups { get; }
        public ContentDesign Design { get; }
        public Content BaseContent { get; }
        public Groups Groups { get; }
        public List<Content> SubContents { get; }

        public Content(Groups parentGroups, ContentDesign design) : this(parentGroups, design, null) { }

        Content(Groups parentGroups, ContentDesign design, Content baseContent)
        {
            ParentGroups = parentGroups; Design = design; BaseContent = baseContent;
            var report = parentGroups.Report;
            if (design.GroupDesign != null) Groups = new Groups(report, design.GroupDesign, this);
            if (design.SubContentDesigns != null)
            {
                SubContents = new List<Content>();
                foreach (var s in design.SubContentDesigns) SubContents.Add(new Content(parentGroups, s, this));
            }
        }

        public void Scan(IScanner scanner, GroupRange groupRange, Region paperRegion, Region parentRegion,
            Region region, ContentState contentState, Evaluator evaluator)
        {
            var child = scanner.BeforeContent(this, groupRange, parentRegion, contentState);
            child.ScanSubContent(this, parentRegion, contentState, region, paperRegion, true);
            Groups?.Scan(child, new GroupRange(Groups), paperRegion, region, contentState);
            child.ScanSubContent(this, parentRegion, contentState, region, paperRegion, false);
            scanner.AfterContent(this, groupRange, parentRegion, contentState, region, child);
        }
    }

    public class GroupState
    {
        public bool Blank;
    }

    public class ContentState
    {
        public GroupState GroupState { get; }
        public ContentState(GroupState groupState) { GroupState = groupState; }
    }

    /// <summary>The part of the groups that a page shows; the plain scan shows all of it.</summary>
    public class GroupRange
    {
        public Groups Groups { get; }
        public GroupRange(Groups groups) { Groups = groups; }
    }

    public class ContentInstance
    {
        public Content Content { get; }
        public Region Region { get; }
        public ContentState ContentState { get; }
        public ContentInstance(Content content, Region region, ContentState contentState)
        {
            Content = content; Region = region; ContentState = contentState;
        }
    }

    /// <summary>Evaluates expressions in a content's scope: ".name" reads the record's field,
    /// "#name" the global scope, a quoted text or a number stands for itself.</summary>
    public class Evaluator
    {
        public Content Content { get; }
        public ContentState ContentState { get; }
        public Evaluator(Content content, ContentState contentState) { Content = content; ContentState = contentState; }

        public object Eval(string exp)
        {
            exp = (exp ?? "").Trim();
            if (exp == "") return null;
            var report = Content?.ParentGroups.Report;
            if (exp.StartsWith("#") && report != null)
                return report.GlobalScope.TryGetValue(exp.Substring(1), out var g) ? g : null;
            if (exp.StartsWith("'") && exp.EndsWith("'") && exp.Length > 1) return exp.Substring(1, exp.Length - 2);
            if (decimal.TryParse(exp, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out var d)) return d;
            if (exp.StartsWith(".") && report?.DataSource != null)
            {
                var key = exp.Substring(1).Trim('\'');
                // A field reference here always reads the first record of the data source,
                // whatever record the content stands for; the library reads the field from the
                // record of the content being filled.
                return report.DataSource.Size() > 0 ? report.DataSource.Get(0, key) : null;
            }
            throw new EvalException("cannot evaluate: " + exp);
        }
    }
}
