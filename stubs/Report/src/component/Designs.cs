// Stand-in for the report library (jp.co.systembase.report.component): content and element
// designs, thin wrappers over their Hashtable descs.
using System.Collections;

namespace jp.co.systembase.report.component
{
    public class ContentDesign
    {
        public Hashtable Desc { get; }
        public ContentDesign(Hashtable desc) { Desc = desc; }
    }

    public class ElementDesign
    {
        public Hashtable Desc { get; }
        public ElementDesign(Hashtable desc) { Desc = desc; }
    }
}
