// Stand-in for Microsoft Word's interop (Microsoft.Office.Interop.Word), which is not served:
// ranges of a document's main story, their font, and Find / Replace, working on the .docx's
// paragraphs (body and table cells) through NPOI.
using System.Collections.Generic;
using System.Linq;
using NPOI.XWPF.UserModel;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Either the whole main story (Para is null) or the text found in one paragraph
    /// (Start and Length count characters of that paragraph's runs).
    /// </summary>
    public class Range
    {
        internal readonly Document Owner;
        internal XWPFParagraph Para;
        internal int Start, Length;
        Find find;

        internal Range(Document owner)
        {
            Owner = owner;
        }

        public Find Find => find ?? (find = new Find(this));

        public Font Font => new Font(this);

        /// <summary>The range's text; paragraphs end with '\r' as in Word.</summary>
        public string Text
        {
            get
            {
                if (Para != null) return ParaText(Para).Substring(Start, Length);
                return string.Concat(Story().Select(p => ParaText(p) + "\r"));
            }
        }

        /// <summary>Widens the range to the whole main story.</summary>
        public void WholeStory()
        {
            Para = null;
        }

        internal IEnumerable<XWPFParagraph> Scope()
        {
            return Para != null ? new[] { Para } : Story();
        }

        internal IEnumerable<XWPFParagraph> Story()
        {
            return Paragraphs(Owner.doc.BodyElements);
        }

        static IEnumerable<XWPFParagraph> Paragraphs(IEnumerable<IBodyElement> elements)
        {
            foreach (IBodyElement e in elements)
            {
                if (e is XWPFParagraph p) yield return p;
                else if (e is XWPFTable t)
                    foreach (XWPFTableRow row in t.Rows)
                        foreach (XWPFTableCell cell in row.GetTableCells())
                            foreach (XWPFParagraph cp in Paragraphs(cell.BodyElements))
                                yield return cp;
            }
        }

        internal static string ParaText(XWPFParagraph p)
        {
            return string.Concat(p.Runs.Select(r => r.Text ?? ""));
        }

        /// <summary>The runs of the range, with each run's offset in its paragraph.</summary>
        internal IEnumerable<XWPFRun> Runs()
        {
            foreach (XWPFParagraph p in Scope())
            {
                int off = 0;
                foreach (XWPFRun r in p.Runs.ToList())
                {
                    int len = (r.Text ?? "").Length;
                    if (Para == null || (off < Start + Length && off + len > Start)) yield return r;
                    off += len;
                }
            }
        }
    }

    public class Font
    {
        readonly Range range;

        internal Font(Range range)
        {
            this.range = range;
        }

        /// <summary>Font size in points of the range's runs (the first run's when read).</summary>
        public float Size
        {
            get => (float)(range.Runs().FirstOrDefault()?.FontSize ?? 0);
            set
            {
                foreach (XWPFRun r in range.Runs()) r.FontSize = value;
            }
        }
    }

    public class Replacement
    {
        public string Text { get; set; } = "";

        public void ClearFormatting()
        {
        }
    }

    public class Find
    {
        readonly Range range;

        internal Find(Range range)
        {
            this.range = range;
        }

        public string Text { get; set; } = "";
        public WdFindWrap Wrap { get; set; } = WdFindWrap.wdFindStop;
        public Replacement Replacement { get; } = new Replacement();

        /// <summary>The range searched; a successful Execute moves it onto the text found.</summary>
        public object Parent => range;

        /// <summary>No formatting is searched for, so there is nothing to clear.</summary>
        public void ClearFormatting()
        {
        }

        /// <summary>
        /// Looks for Text in the range, and with wdFindContinue in the whole story when the range
        /// does not hold it; a hit narrows the range to the text found.
        /// </summary>
        public bool Execute()
        {
            if (Text.Length == 0) return false;
            IEnumerable<XWPFParagraph> where = range.Scope();
            if (Wrap == WdFindWrap.wdFindContinue && !where.Any(p => Range.ParaText(p).Contains(Text)))
                where = range.Story();
            foreach (XWPFParagraph p in where.ToList())
            {
                int idx = Range.ParaText(p).IndexOf(Text, System.StringComparison.Ordinal);
                if (idx >= 0)
                {
                    range.Para = p;
                    range.Start = idx;
                    range.Length = Text.Length;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Execute with its options; of them only Replace (a WdReplace) is used: wdReplaceOne or
        /// wdReplaceAll puts Replacement.Text in the place of the text found, in the range.
        /// </summary>
        public bool Execute(object FindText, object MatchCase, object MatchWholeWord, object MatchWildcards,
            object MatchSoundsLike, object MatchAllWordForms, object Forward, object Wrap, object Format,
            object ReplaceWith, ref object Replace)
        {
            WdReplace how = Replace is WdReplace w ? w : WdReplace.wdReplaceNone;
            if (how == WdReplace.wdReplaceNone) return Execute();
            int count = 0;
            foreach (XWPFParagraph p in range.Scope().ToList())
            {
                count += ReplaceIn(p, how == WdReplace.wdReplaceOne ? 1 - count : int.MaxValue);
                if (how == WdReplace.wdReplaceOne && count > 0) break;
            }
            return count > 0;
        }

        int ReplaceIn(XWPFParagraph p, int max)
        {
            int count = 0, pos = 0;
            string repl = Replacement.Text ?? "";
            while (count < max)
            {
                List<XWPFRun> runs = p.Runs.ToList();
                List<string> texts = runs.Select(r => r.Text ?? "").ToList();
                int idx = string.Concat(texts).IndexOf(Text, pos, System.StringComparison.Ordinal);
                if (idx < 0) break;
                int end = idx + Text.Length, off = 0;
                for (int i = 0; i < runs.Count; i++)
                {
                    int s = off, e = off + texts[i].Length;
                    off = e;
                    if (e <= idx || s >= end) continue;
                    int a = System.Math.Max(idx, s) - s, b = System.Math.Min(end, e) - s;
                    string ins = idx >= s && idx < e ? repl : "";
                    runs[i].SetText(texts[i].Substring(0, a) + ins + texts[i].Substring(b), 0);
                }
                pos = idx + repl.Length;
                count++;
            }
            return count;
        }
    }
}
