// Stand-in for Microsoft Word's interop (Microsoft.Office.Interop.Word), which is not served:
// the application, its documents, the page setup and printing. A document is a real .docx file,
// read and changed through NPOI; only the members that the callers use are here.
using System.IO;
using NPOI.OpenXmlFormats.Wordprocessing;
using NPOI.XWPF.UserModel;

namespace Microsoft.Office.Interop.Word
{
    public enum WdFindWrap { wdFindStop = 0, wdFindContinue = 1 }
    public enum WdReplace { wdReplaceNone = 0, wdReplaceOne = 1, wdReplaceAll = 2 }
    public enum WdPrintOutPages { wdPrintAllPages = 0, wdPrintOddPagesOnly = 1, wdPrintEvenPagesOnly = 2 }

    /// <summary>Word itself: there is no window; printing goes to files (see Document.PrintOut).</summary>
    public class Application
    {
        public Documents Documents { get; } = new Documents();

        /// <summary>The printer's name, from WORD_PRINTER, else a name that says where the pages go.</summary>
        public string ActivePrinter { get; set; } =
            System.Environment.GetEnvironmentVariable("WORD_PRINTER") ?? "file";
    }

    public class Documents
    {
        /// <summary>Opens a .docx file; the file itself is not changed.</summary>
        public Document Open(object FileName, object ConfirmConversions = null)
        {
            return new Document((string)FileName);
        }
    }

    /// <summary>Mail merge of a document (named by callers only).</summary>
    public class MailMerge
    {
    }

    public class Document
    {
        internal readonly XWPFDocument doc;
        readonly string path;

        internal Document(string fileName)
        {
            path = fileName;
            using (FileStream fs = File.OpenRead(fileName))
            {
                doc = new XWPFDocument(fs);
            }
            PageSetup = new PageSetup(doc);
        }

        public PageSetup PageSetup { get; }

        /// <summary>The main story of the document.</summary>
        public Range Content => new Range(this);

        /// <summary>Word shows the pages on screen; there is no screen here, so nothing is shown.</summary>
        public void PrintPreview()
        {
        }

        /// <summary>
        /// Prints the document as it stands now: the stand-in's printer writes each print job as a
        /// .docx beside the document, "name.print1.docx", "name.print2.docx", ... (or into the
        /// folder WORD_PRINT_DIR names), and tells the file on the console.
        /// </summary>
        public void PrintOut(ref object Copies, ref object Pages, ref object PageType, ref object Collate,
            ref object PrinterName, ref object ActivePrinterMacGX, ref object ManualDuplexPrint)
        {
            string dir = System.Environment.GetEnvironmentVariable("WORD_PRINT_DIR");
            if (string.IsNullOrEmpty(dir)) dir = Path.GetDirectoryName(Path.GetFullPath(path));
            string name = Path.GetFileNameWithoutExtension(path);
            string outFile;
            int n = 1;
            while (File.Exists(outFile = Path.Combine(dir, name + ".print" + n + ".docx"))) n++;
            using (FileStream fs = File.Create(outFile))
            {
                doc.Write(fs);
            }
            System.Console.WriteLine("Printed on " + PrinterName + ": " + outFile);
        }
    }

    /// <summary>Page margins in points, kept in the document's section properties (twips).</summary>
    public class PageSetup
    {
        readonly CT_PageMar mar;

        internal PageSetup(XWPFDocument doc)
        {
            CT_Body body = doc.Document.body;
            CT_SectPr sect = body.IsSetSectPr() ? body.sectPr : body.AddNewSectPr();
            if (sect.pgMar == null) sect.pgMar = new CT_PageMar();
            mar = sect.pgMar;
        }

        public float TopMargin { get => mar.top / 20f; set => mar.top = (ulong)(value * 20); }
        public float BottomMargin { get => mar.bottom / 20f; set => mar.bottom = (ulong)(value * 20); }
        public float LeftMargin { get => mar.left / 20f; set => mar.left = (ulong)(value * 20); }
        public float RightMargin { get => mar.right / 20f; set => mar.right = (ulong)(value * 20); }
    }
}
