// Example of the TalvaTia library: reads a DXF file, prints its figures and their bounds, and
// writes them back as DXF (<name>.out.dxf) and as an NC program (<NAME>.NC in the program's
// folder, made with the settings in NcData.INI and the template WIRE.PAA beside the program). "-input file.csv" opens the CSV list editor.
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using TalvaTia.CSV;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.NC;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTiaExample
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length == 2 && args[0] == "-input")
            {
                Application.EnableVisualStyles();
                // The form edits the lines it is given (header first); OK hands them back to be saved.
                ArrayList csv = ClsSystem.GetStringData(0, args[1]);
                if (csv.Count == 0) return 1;   // the library has said "File Not Exists"
                FormDisplayInput form = new FormDisplayInput();
                form.dList = csv;
                form.strFrmSizeColumnWidth = Path.ChangeExtension(args[1], null);
                ArrayList before = form.dList;
                form.ShowDialog();
                if (form.dList != before) ClsSystem.PutStringData(args[1], form.dList);
                return 0;
            }
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: TalvaTiaExample file.dxf | -input file.csv");
                return 2;
            }
            string dxfFile = Path.GetFullPath(args[0]);
            // NcData.INI names no folders, so the NC, template and temporary files are in the program's folder.
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
            string name = Path.GetFileNameWithoutExtension(dxfFile);

            ArrayList lines = ClsSystem.GetStringData(0, dxfFile);
            if (lines.Count == 0) return 1;   // the library has said "File Not Exists"
            ClsFigList figs = new TalvaTia.DXF.ClsDXF().GetDxfData(1, 0, lines);
            foreach (object fig in figs)
            {
                Console.WriteLine(Describe(fig));
            }
            ClsMaxMin mm = figs.GetMaxMin();
            Console.WriteLine("figures " + figs.Count + "  min " + mm.Min.toString() + "  max " + mm.Max.toString());

            string outDxf = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(dxfFile)), name + ".out.dxf");
            figs.DxfSave(outDxf);
            Console.WriteLine("DXF " + outDxf);

            // NC: the settings file gives the folders; the contour starts at the figure end nearest
            // its lowest-left corner (a rounded corner is not on the outline).
            ClsXYZ start = mm.Min;
            double nearest = double.MaxValue;
            foreach (object fig in figs)
            {
                ClsXYZ[] ends = fig is ClsLine l ? new[] { l.Sp, l.Ep } : fig is ClsArc a ? new[] { a.Sp, a.Ep } : new ClsXYZ[0];
                foreach (ClsXYZ p in ends)
                {
                    if (p.Distance3D(mm.Min) < nearest) { nearest = p.Distance3D(mm.Min); start = p; }
                }
            }
            ClsNcEnv env = new ClsNcEnv();
            env.Load("");
            ClsNcMake make = new ClsNcMake();
            make.NcData.NcDef.Set(env.NcDef);
            make.NcData.NcDef.strNcFlnm = name;
            make.NcData.Org.Set(start);
            make.NcData.Sp.Set(start);
            make.NcData.Op.Set(start);
            make.NcData.Dp.Set(start);
            ClsFigList work = new ClsFigList();
            work.AddList(figs);
            ArrayList tmps = make.NcData.NcOut2DF(1, env.strTmpDir, work, new ClsFigList());
            make.NcMake(0, 0, ClsNcMake.DmgOff, tmps, env, 11, start);
            Console.WriteLine("NC " + ClsSystem.GetNcFlnm(make.NcData.NcDef.strNcFlnm, env));
            return 0;
        }

        static string Describe(object fig)
        {
            if (fig is ClsLine l) return "LINE  " + l.Sp.toString() + " - " + l.Ep.toString();
            if (fig is ClsArc a) return "ARC   " + a.toString();
            if (fig is ClsPoint p) return "POINT " + p.toString();
            if (fig is ClsText t) return "TEXT  " + t.Sp.toString() + " " + t.str;
            return fig.GetType().Name;
        }
    }
}
