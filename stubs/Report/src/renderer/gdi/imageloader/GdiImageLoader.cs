// Stand-in for the report library (jp.co.systembase.report.renderer.gdi.imageloader): gives the
// image that a record's field value names.
using System.Drawing;

namespace jp.co.systembase.report.renderer.gdi.imageloader
{
    public interface IGdiImageLoader
    {
        Image GetImage(object param);
    }

    public class GdiImageLoader : IGdiImageLoader
    {
        public ImageMap ImageMap { get; }
        public GdiImageLoader(ImageMap imageMap) { ImageMap = imageMap; }

        public Image GetImage(object param)
        {
            if (param == null || param is System.DBNull) return null;
            if (ImageMap.TryGetValue(param, out var img)) return img;
            // The design's values come as numbers or strings; the map's keys are the callers'.
            foreach (var k in ImageMap.Keys)
                if (k.ToString() == param.ToString()) return ImageMap[k];
            return null;
        }
    }
}
