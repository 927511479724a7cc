/*
 * Builds a closed outline of eight connected line segments in the z = 0 plane from the public
 * diameter and height fields, with x as half a diameter measured from the y axis and y as height.
 * Set the fields before calling GetFigList, which reads them and returns a new list.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.SolidWorks.Tanzo
{
public class ClsTanzo01_05
{

    public ClsFigList GetFigList()
    {
        // Diameters are halved so x coordinates are radii from x = 0; for example, d1 = 10 puts
        // the segment at x = 5.
        double r1 = 0.5 * d1;
        double r2 = 0.5 * d2;
        double r3 = 0.5 * d3;

        ClsFigList figlist;
        figlist = new ClsFigList();

        {
            var withBlock = figlist;
            ClsXYZ p1;
            ClsXYZ p2;
            ClsLine line;
            p1 = new ClsXYZ(0, h4, 0);
            ClsXYZ pStart = p1;
            p2 = new ClsXYZ(0, h4 + h3, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            // Each segment starts where the previous one ended, so the list stays one continuous
            // chain in order.
            p1 = p2;
            p2 = new ClsXYZ(r2, p1.y, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            p2 = new ClsXYZ(r2, h1, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            p2 = new ClsXYZ(r1, h1, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            p2 = new ClsXYZ(r1, 0, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            p2 = new ClsXYZ(r3, 0, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            p2 = new ClsXYZ(r3, h4, 0);
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
            p1 = p2;
            // Returning to pStart closes the outline at (0, h4), where it began.
            p2 = pStart;
            line = new ClsLine(p1, p2);
            withBlock.Add(line);
        }

        return figlist;
    }

    public double d1 = 0;
    public double d2 = 0;
    public double d3 = 0;
    public double h1 = 0;
    public double h2 = 0;
    public double h3 = 0;
    public double h4 = 0;
}

}
