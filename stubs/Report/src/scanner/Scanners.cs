// Stand-in for the report library (jp.co.systembase.report.scanner): the scanners that a content
// scan reports each content and region to.
using jp.co.systembase.report.component;

namespace jp.co.systembase.report.scanner
{
    public interface IScanner
    {
        IScanner BeforeContent(Content content, GroupRange groupRange, Region parentRegion, ContentState contentState);
        void AfterContent(Content content, GroupRange groupRange, Region parentRegion, ContentState contentState, Region region, IScanner scanner);
        void ScanSubContent(Content content, Region parentRegion, ContentState contentState, Region region, Region paperRegion, bool background);
    }

    public class DefaultScanner : IScanner
    {
        public virtual IScanner BeforeContent(Content content, GroupRange groupRange, Region parentRegion, ContentState contentState) => this;

        public virtual void AfterContent(Content content, GroupRange groupRange, Region parentRegion, ContentState contentState, Region region, IScanner scanner) { }

        /// <summary>Sub-contents are laid out in the content's region by their own layouts.</summary>
        public virtual void ScanSubContent(Content content, Region parentRegion, ContentState contentState, Region region, Region paperRegion, bool background)
        {
            if (region == null || content.SubContents == null) return;
            foreach (var c in content.SubContents)
                if (c.Design.Background == background)
                    c.Scan(this, c.Groups != null ? new GroupRange(c.Groups) : null, paperRegion, parentRegion,
                        c.Design.Layout.GetRegion(region), contentState, new Evaluator(c, contentState));
        }
    }

    /// <summary>The scanner that splits into pages; the plain stand-in keeps one page of layout.</summary>
    public class PagingScanner : DefaultScanner
    {
    }
}
