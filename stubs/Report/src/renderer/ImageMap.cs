// Stand-in for the report library (jp.co.systembase.report.renderer): images by key.
using System.Collections.Generic;
using System.Drawing;

namespace jp.co.systembase.report.renderer
{
    public class ImageMap : Dictionary<object, Image>
    {
    }
}
