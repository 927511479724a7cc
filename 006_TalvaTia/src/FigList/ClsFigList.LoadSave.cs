/*
 * Reads and writes figure lists as binary records, text lines, IGES-style lines and DXF text, and
 * searches them for the figure nearest a point. Every read and write method branches on the item's
 * runtime type name, compared with the ClsFigType string constants, and calls itself on nested
 * ClsFigList items. The output methods leave out figures whose Em.ChkDel() is true. Binary loading
 * expects each record to begin with a ClsElm header. A nested list must also carry its item count
 * after that header, which Save(1, bw) writes from the DataSeiri count. The nearest-figure
 * searches return an index into this list, which the caller then uses.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using TalvaTia.Chinretsu;
using TalvaTia.Dim;
using TalvaTia.DXF;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.SET;
using TalvaTia.SYS;
using TalvaTia.ClsNC.WjFlow;
//
namespace TalvaTia.FigList
{
    public partial class ClsFigList : ArrayList
    {
        //---private in class
        private object DataLoad(string str)
        { 
                     
            // Text-line counterpart of LoadSub. The header is parsed first to pick the class, then
            // the whole line is parsed again by that class. An unknown type yields a bare object
            // rather than null.
            object obj = new object();
            // This ClsElm only supplies FigType to pick a branch and is then dropped; the chosen
            // class reads the same line again from its start.
            ClsElm elm1 = new ClsElm();
            elm1.Load(str);

            // Unlike LoadSub, this chain has no branch for eTriAngle or eVectorFig, so those lines
            // come back as the bare object.
            if (elm1.FigType == ClsFigType.ePoint)
            {
                ClsPoint pp = new ClsPoint();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eLine)
            {
                ClsLine pp = new ClsLine();
                pp.load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eArc)
            {
                ClsArc pp = new ClsArc();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eNcData)
            {
                ClsNcData pp = new ClsNcData();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eText)
            {
                ClsText pp = new ClsText();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eText2)
            {
                ClsText2 pp = new ClsText2();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eDim)
            {
                // All five dimension kinds build the same ClsDimension and pass it the unchanged
                // line, so any difference between them must come from the line itself.
                ClsDimension pp = new ClsDimension();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eDimOn)
            {
                ClsDimension pp = new ClsDimension();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eDimOne)
            {
                ClsDimension pp = new ClsDimension();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eDimAngOne)
            {
                ClsDimension pp = new ClsDimension();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eDimAng)
            {
                ClsDimension pp = new ClsDimension();
                pp.Load(str);
                obj = pp;
            }
            else if (elm1.FigType == ClsFigType.eFjLeed)
            {
                ClsLeed pp = new ClsLeed();
                pp.Load(str);
                obj = pp;
            }

            // The result is typed object, so the caller must test its type before use; an
            // unmatched line gives an instance of plain object, never null.
            return obj;
        }
        /// <summary>
        /// Reads cnt figures in a row and stops at the first nonzero result, so figures read before
        /// a failure stay in the list.
        /// </summary>
        public int Load(int cnt,BinaryReader br)
        {
            // With cnt of 0 or less the loop never runs and 0 is returned, which callers read as
            // success.
            int ret = 0;
            for(int i=0;i<cnt;i++)
            {
                ret = LoadSub(br);
                // Example: cnt 3 where the second record returns -1; the first figure is already
                // in the list, -1 is returned and the third record is never read.
                if (ret != 0) break;
            }
            return ret;
        }
        //データをロードする。
        public int LoadSub(BinaryReader br)
        {
            // The -1 start is replaced by the header result at once, so it only matters if ClsElm
            // construction itself throws a non-IO exception, which is not caught here.
            int Ret = -1;

            try
            {
                // The common header is read first to learn the figure type. The concrete object
                // then takes this header through Em.Set and reads only the rest of its record, so
                // the header must not be read a second time.
                ClsElm elm1 = new ClsElm();
                // In every handled branch this header result is overwritten by the record's own
                // result, so the value returned reflects the record, not the header.
                Ret = elm1.Load(br);
                //------図形データ格納クラスのタイプ設定
                if (elm1.FigType == ClsFigType.ePoint)
                {
                    ClsPoint pp = new ClsPoint();
                    pp.Em.Set(elm1);
                    // A record is added only when its load returns 0; on failure it is dropped and
                    // the stream is left wherever that read stopped.
                    Ret = pp.Load(0,br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eLine)
                {
                    ClsLine pp = new ClsLine();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0,br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eArc)
                {
                    ClsArc pp = new ClsArc();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0,br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eNcData)
                {
                    ClsNcData pp = new ClsNcData();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eText)
                {
                    ClsText pp = new ClsText();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eText2)
                {
                    ClsText2 pp = new ClsText2();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eTriAngle)
                {
                    // The eTriAngle header builds a ClsChinretsu; on saving, ClsChinretsu is
                    // written under the strClsTana type name, while objects of the strClsTriAngle
                    // type write nothing.
                    ClsChinretsu pp = new ClsChinretsu();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eDim)
                {
                    // Each dimension kind builds a ClsDimension after its header has been handed
                    // over, as in the other branches.
                    ClsDimension pp = new ClsDimension();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eDimOn)
                {
                    ClsDimension pp = new ClsDimension();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eDimOne)
                {
                    ClsDimension pp = new ClsDimension();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eDimAngOne)
                {
                    ClsDimension pp = new ClsDimension();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eDimAng)
                {
                    ClsDimension pp = new ClsDimension();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eVectorFig)
                {
                    ClsFigList pp = new ClsFigList();
                    pp.Em.Set(elm1);
                    // A nested list stores its item count right after its header. This matches
                    // Save(1, bw), which writes Em and then Count before the items.
                    int cnt = br.ReadInt32();
                    // Recursion: a nested list is added only if all of its items loaded. A failure
                    // inside it stops the outer loop too.
                    Ret = pp.Load(cnt,br);
                    if (Ret == 0) this.Add(pp);
                }
                else if (elm1.FigType == ClsFigType.eFjLeed)
                {
                    ClsLeed pp = new ClsLeed();
                    pp.Em.Set(elm1);
                    Ret = pp.Load(0, br);
                    if (Ret == 0) this.Add(pp);
                }
                else
                {
                    // An unknown type leaves the stream at an unknown position, so reading cannot
                    // go on and 1 is returned.
                    MessageBox.Show(elm1.ToString(), " Data Error Check");
                    // This 1 differs from the -1 of the stream errors below, but Load treats both
                    // as a stop because it breaks on any nonzero value.
                    return 1;
                }
                //------END of図形データ格納クラスタイプ       
            }
            catch (EndOfStreamException e)
            {
                // Running out of bytes mid-record gives -1; the half-read figure is not added, and
                // figures added earlier stay in the list.
                MessageBox.Show(e.Message,"Check");
                return -1;
            }
            catch (System.IO.IOException e)
            {
                // Other IO failures end here. This catch must stay after the EndOfStreamException
                // one, since EndOfStreamException derives from IOException and C# rejects a
                // general catch placed before a derived one.
                MessageBox.Show(e.Message,"Check");
                return -1;
            }
            // Reaching this point means a known type was handled, so Ret is that record's load
            // result, 0 on success.
            return Ret;
        }
        //-----データ保存用ストリング作成
        public ArrayList Save()
        {

            // Builds the text-save lines. Deleted figures are left out, and a nested list is
            // framed by "VectorFig,<count>" and "VectorFig,END". For example, a nested list of 3
            // figures with one deleted gives "VectorFig,3", 2 lines, then "VectorFig,END".
            ArrayList arFig = new ArrayList();
            // Lines are returned in list order, with nested lists expanded where they stand.
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object obj = new object();
                obj = this[i];
                // ch set to 1 means str is appended once the type chain is done; it stays 0 for
                // types that add their own lines or have no branch.
                int ch = 0;
                string str = "";
                //-----Class別データ        
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint pp = new ClsPoint();
                    pp = (ClsPoint)this[i];
                    // The text is built even for a deleted figure; ChkDel only decides whether it
                    // is kept.
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine pp = new ClsLine();
                    pp = (ClsLine)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc pp = new ClsArc();
                    pp = (ClsArc)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    ClsNcData pp = new ClsNcData();
                    pp = (ClsNcData)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText pp = new ClsText();
                    pp = (ClsText)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 pp = new ClsText2();
                    pp = (ClsText2)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsTriAngle)
                {

                }
                else if (obj.GetType().ToString() == ClsFigType.strClsDim)
                {
                    // Dimensions follow the same rule as the simple figures: one line each,
                    // dropped when deleted.
                    ClsDimension pp = new ClsDimension();
                    pp = (ClsDimension)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel())
                    {
                        ch = 1;
                    }
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsTana)
                {
                    ClsChinretsu pp = new ClsChinretsu();
                    pp = (ClsChinretsu)this[i];

                    if (!pp.Em.ChkDel())
                    {
                        // SaveStr returns several lines, which are appended in order and only for
                        // a figure that is not deleted.
                        ArrayList arLine = pp.SaveStr();
                        foreach (string lstr in arLine)
                        {                        
                            arFig.Add(lstr);
                        }

                    }
                    // A chinretsu figure adds its own lines directly above. Keeping ch at 0 stops
                    // an extra empty str from being added.
                    ch = 0;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed pp = new ClsLeed();
                    pp = (ClsLeed)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    // This is a direct cast of the item, so the nested list written out is the
                    // stored list itself.
                    ClsFigList pp = (ClsFigList)obj;
                    // The count in this header includes deleted items, while the lines between the
                    // markers do not.
                    string hStr = "VectorFig," + pp.Count.ToString();
                    arFig.Add(hStr);

                    // Recursion yields lines for the nested items, already filtered for deletion
                    // and with any deeper lists framed by their own markers.
                    ArrayList ary = pp.Save();
                    foreach(string str1 in ary)
                    {
                        arFig.Add(str1);
                    }
                    // The END marker closes the block even when every nested figure was deleted,
                    // so an empty nested list still gives two lines.
                    arFig.Add("VectorFig,END");



                }
                //------------------------------------
                if (ch > 0)
                {
                    // Items of any type with no branch above, such as a ClsNop, produce nothing
                    // because ch stays 0.
                    arFig.Add(str);
                }
            }
            return arFig;
        }
        
        //-----IGSP用データ作成
        public ArrayList SaveIgsP()
        {
            
            // Builds lines for the IGES-style export. Nested lists are flattened with no header or
            // end marker. Texts use their normal Save text.
            ArrayList arFig = new ArrayList();
            // Only points, lines, arcs, both text kinds and nested lists give output here; NC
            // data, dimensions, chinretsu and leed figures have no branch and are skipped.
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object obj = new object();
                obj = this[i];
                int ch = 0;
                string str = "";
                //-----Class別データ        
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint pp = new ClsPoint();
                    pp = (ClsPoint)this[i];
                    // Points, lines and arcs use their own SaveIgsP form, while the text kinds
                    // below fall back to Save.
                    str = pp.SaveIgsP();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine pp = new ClsLine();
                    pp = (ClsLine)this[i];
                    str = pp.SaveIgsP();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc pp = new ClsArc();
                    pp = (ClsArc)this[i];
                    str = pp.SaveIgsP();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText pp = new ClsText();
                    pp = (ClsText)this[i];
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 pp = new ClsText2();
                    pp = (ClsText2)this[i];
 
                    str = pp.Save();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList pp = (ClsFigList)obj;

                    {
                        // Recursion already leaves out the nested list's deleted figures, so its
                        // lines are copied over without any check.
                        ArrayList arLine = pp.SaveIgsP();
                        foreach (string lstr in arLine)
                        {
                            arFig.Add(lstr);
                        }

                    }

                }
                //------------------------------------
                if (ch > 0)
                {
                    // As in Save, a figure is written only when it is not deleted.
                    arFig.Add(str);
                }
            }
            return arFig;
        }
        
        //------------------------を保存------------
        public void Save(int sw, BinaryWriter bw)
        {
            //----先行データの処理

            if (sw == 1)
            {
                // The list header and count come before any item, the layout LoadSub reads for
                // eVectorFig: header, Int32 count, then that many records.
                Em.Save(bw);
                // DataSeiri builds a filtered copy only to count it. Each non-deleted figure and
                // each nested list counts as one entry. Example: 5 items with 2 deleted gives 3,
                // and a nested list counts as 1 however many items it holds.
                bw.Write(this.DataSeiri().Count);
            }
            int i = 0;
            // Deleted figures are skipped here, and a nested header written with sw 1 counts
            // only the figures that are written.
            int icnt = this.Count;
            // Only when sw is 1 is the header written; a top-level call with any other sw writes
            // items alone, and its caller must supply the count that Load needs.
            for (i = 0; i < icnt; i++)
            {
                object obj = new object();
                obj = this[i];
                //-----Class別データ        
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint pp = (ClsPoint)this[i];
                    // Each figure writes its own record, and LoadSub expects that record to open
                    // with the ClsElm header it reads first.
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine pp = (ClsLine)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc pp = (ClsArc)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    ClsNcData pp = (ClsNcData)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText pp = (ClsText)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 pp = (ClsText2)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension pp = (ClsDimension)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsTriAngle)
                {

                    
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsTana)
                {
                    // ClsChinretsu is written here under strClsTana, but on load it is built
                    // through the eTriAngle branch of LoadSub.
                    ClsChinretsu pp = (ClsChinretsu)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed pp = (ClsLeed)this[i];
                    if (!pp.Em.ChkDel()) pp.Save(bw);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList pp = (ClsFigList)obj;
                    // The nested items are copied into a new list before writing, so the header
                    // written comes from pp2's Em rather than pp's.
                    ClsFigList pp2 = new ClsFigList();
                    pp2.AddList(pp);
                    // With sw 1 the nested call writes its Em header, the count of non-deleted
                    // entries, then those entries, calling itself again for deeper lists.
                    pp2.Save(1, bw);


                }
            }
            //-------------------------------------
        }
        //データ整理
        public ClsFigList DataSeiri()
        {
            // Returns a new list holding the non-deleted figures in their original order; this
            // list itself is not changed.
            ClsFigList pp = new ClsFigList();
            int i, icnt;

            icnt = this.Count;
            for (i = 0; i < icnt; i++)
            {
                object obj = new object();
                obj = this[i];
                // A null entry is tested before GetType, since calling GetType on null would
                // throw.
                if (obj == null)
                {
                    // A null entry becomes a ClsNop placeholder instead of being removed, so that
                    // position stays filled.
                    ClsNop nop = new ClsNop();
                    pp.Add(nop);
                    continue;
                }

                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint p1 = (ClsPoint)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine p1 = (ClsLine)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc p1 = (ClsArc)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    ClsNcData p1 = (ClsNcData)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText p1 = (ClsText)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 p1 = (ClsText2)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension p1 = (ClsDimension)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsTana)
                {
                    ClsChinretsu p1 = (ClsChinretsu)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed p1 = (ClsLeed)this[i];
                    if (!p1.Em.ChkDel()) pp.Add(p1);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList p1 = (ClsFigList)obj;
                    // A nested list is replaced by its own filtered copy. It is always kept, even
                    // if that copy comes out empty.
                    pp.Add(p1.DataSeiri());
                }
            }
            return pp;
        }
        //
        public int DxfSave(string Flnm)
        {
            // Writes a whole DXF text file: the header lines, one ENTITIES section with every
            // figure's entity lines, then ENDSEC and EOF.
            ClsDXF dxf = new ClsDXF();

            // slideP is 0 here, so text and dimension output is not shifted.
            double slideP = 0;
            ArrayList ar = new ArrayList();
            // DXF text is pairs of lines, a group code then its value; "  0" with SECTION opens a
            // section, and "  2" names it ENTITIES.
            ar = dxf.DxfHeader();
            ar.Add("  0");
            ar.Add("SECTION");
            ar.Add("  2");
            ar.Add("ENTITIES");

            // slideP 0 is handed to the overload below, which calls itself on nested lists with
            // the same value.
            ArrayList lin = DxfSave(slideP);
            if (lin.Count > 0)
            {
                for (int i = 0; i < lin.Count; i++)
                {
                    ar.Add(lin[i]);
                }
            }
            // ENDSEC closes the entity section and EOF ends the file, again as group-code and
            // value pairs.
            ar.Add("  0");
            ar.Add("ENDSEC");
            ar.Add("  0");
            ar.Add("EOF");

            // The result is whatever PutStringData returns for writing these lines to Flnm.
            return ClsSystem.PutStringData(Flnm , ar);

        }
        //
        public ArrayList DxfSave(double slideP)
        {

            // Returns entity lines only, with no section markers, so the string overload and
            // nested calls can splice them in directly.
            ArrayList arFig = new ArrayList();
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object obj = new object();
                obj = this[i];
                int ch = 0;
                string str = "";
                ArrayList arFigBase = new ArrayList();
                //-----Class別データ        
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    // Points and NC data build a str that is never added here and leave ch at 0,
                    // so they give no DXF lines.
                    ClsPoint pp = new ClsPoint();
                    pp = (ClsPoint)this[i];
                    str = pp.Save();
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine pp = new ClsLine();
                    pp = (ClsLine)this[i];
                    arFigBase = pp.DxfOut();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsSquare)
                {
                    // ClsSquare is handled only in this method; the load, save and DataSeiri
                    // methods have no branch for it.
                    ClsSquare pp = new ClsSquare();
                    pp = (ClsSquare)this[i];
                    arFigBase = pp.DxfOut();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc pp = new ClsArc();
                    pp = (ClsArc)this[i];
                    arFigBase = pp.DxfOut();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    ClsNcData pp = new ClsNcData();
                    pp = (ClsNcData)this[i];
                    str = pp.Save();
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText pp = new ClsText();
                    pp = (ClsText)this[i];
                    arFigBase = pp.DxfOut();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 pp = new ClsText2();
                    pp = (ClsText2)this[i];
                    // Only Text2 and dimensions receive slideP; every other type uses its own
                    // DxfOut with no argument.
                    arFigBase = pp.DxfOut(slideP);
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension pp = new ClsDimension();
                    pp = (ClsDimension)this[i];
                    arFigBase = pp.DxfOut(slideP);

                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed pp = new ClsLeed();
                    pp = (ClsLeed)this[i];
                    arFigBase = pp.DxfOut();
                    if (!pp.Em.ChkDel()) ch = 1;
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList pp = (ClsFigList)obj;
                    arFigBase = pp.DxfSave(slideP);

                    // A nested list is always added, because its own call already leaves out its
                    // deleted figures.
                    ch = 1;

                }
                //------------------------------------
                if (ch > 0)
                {
                    // k holds the line count once, and each line is cast to string, so DxfOut
                    // results must contain only strings.
                    for (int k = arFigBase.Count, ii = 0; ii < k; ii++)
                    {
                        string lstr = (string)arFigBase[ii];
                        arFig.Add(lstr);
                    }
                }
            }
            return arFig;
        }
        //----図番だし移動 point to polar--------------------------
        public ClsFigList TextSlide(double wPos)
        {
            // Builds a new list with each ClsText2 start point moved, nested lists rebuilt by
            // recursion and every other item passed through.
            ClsFigList pp = new ClsFigList();
            foreach (object obj in this)
            {
                // Null entries are dropped, so the result can be shorter than this list.
                if (obj == null) continue;
                if (obj.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 p2 = (ClsText2)obj;
                    // The shift is wPos percent of mw, in the direction opposite Angle. Example:
                    // mw 20, wPos 50 and Angle 0 give a distance of 20 * 50 / 100 = 10 at 180
                    // degrees, which is PI radians.
                    p2.Sp = p2.Sp.polarToRect(p2.mw * wPos / 100, (p2.Angle+180) * Math.PI / 180);
                    pp.Add(p2);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList pp1 = (ClsFigList)obj;
                    pp.Add(pp1.TextSlide(wPos));

                }
                else
                {
                    pp.Add(obj);
                }
            }
                
         
            return pp;
        }
        //------近い線分検索--------------------------
        public int getNearFig(ClsXYZ pp)
        {
            // near stays -1 when no figure passes ChkOnLine; maxDis 999 acts as a cap, so a figure
            // 999 or more away is never chosen unless it is item 0.
            int near = -1;
            double dis = 0;
            double maxDis = 999;
            
            // Item 0 is kept only when ChkOnLine returns exactly 1, while the loop below accepts
            // any positive result.
            int ret = ChkOnLine(pp,0);
            if (ret == 1)
            {
                maxDis = DistanceLP(pp, 0); //近距離算出 
                near = 0;
            }

            int cnt = this.Count;
            
            if (cnt > 1)
            {
                // The strict < keeps the earlier index on a tie. Example: items 1 and 4 both at
                // distance 2 give 1.
                for (int i = 1; i < this.Count; i++)
                {
                    ret = ChkOnLine(pp,i);
                    if (ret > 0)
                    {


                        dis = DistanceLP(pp, i); //近距離算出 

                        if (dis < maxDis)
                        {
                            maxDis = dis;
                            near = i;
                        }
                     }
                }
            }

            return near;
        }
        //------近い線分検索2--------------------------
        public int getNearFig2(ClsXYZ pp)
        {
            int near = -1;
            double dis = 0;
            double maxDis = 999;
            // Item 0 is taken as the first best without any ChkOnLine test, so the result is never
            // -1 and there is no 999 cap.
            maxDis = DistanceLP(pp, 0);
            near = 0;
            
            int cnt = this.Count;

            if (cnt > 1)
            {
                for (int i = 1; i < this.Count; i++)
                {
                    //---Object をチェック-------
                    object obj = new object();
                    obj = this[i];
                    int ch = 0;
                    // ch marks points so that they win exact ties below.
                    if (obj.GetType().ToString() == ClsFigType.strClsPoint) ch = 1;

                    
                    dis = DistanceLP(pp, i); //近距離算出 

                    // On an exact tie with the current best, a point takes over. Example: a line
                    // at index 2 and a point at index 5, both at distance 3, give 5. A non-point
                    // with the same distance does not replace it.
                    if (dis == maxDis) {
                        if (ch == 1)
                        {
                            near = i;
                        }
                    }
                    // Unlike getNearFig, every item is measured here, with no on-line check.
                    if (dis < maxDis)
                    {
                        maxDis = dis;
                        near = i;
                    }
                }
            }

            return near;
        }
        //------近い線分検索--------------------------
        public int getNearFigB(ClsXYZ pp)
        {
            // Same search as getNearFig, measured with DistanceLPB instead of DistanceLP.
            int near = -1;
            double dis = 0;
            double maxDis = 999;
            int ret = ChkOnLine(pp, 0);
            if (ret == 1)
            {
                // Item 0 again needs ChkOnLine to return exactly 1 before it can set the first
                // best.
                maxDis = DistanceLPB(pp, 0);
                near = 0;
            }
            int cnt = this.Count;
            if (cnt > 1)
            {
                for (int i = 1; i < this.Count; i++)
                {
                    ret = ChkOnLine(pp,i);
                    if (ret > 0)
                    {


                        // The strict < keeps the lowest index among figures at equal distance.
                        dis = DistanceLPB(pp, i); //近距離算出 

                        if (dis < maxDis)
                        {
                            maxDis = dis;
                            near = i;
                        }
                     }
                }
            }
            return near;
        }
        //-----Point List-----------
        public ClsFigList GetPointList()
        {
            // Returns a flat list of the points found at any depth; nested lists themselves are
            // not added, only the points inside them.
            ClsFigList fp = new ClsFigList();
            foreach(object obj in this)
            {
                if(obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    fp.Add(obj);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList fg = (ClsFigList)obj;
                    // The points of a nested list are merged at the position where that list
                    // stood.
                    fp.AddList(fg.GetPointList());
                }
            }

            return fp;
        }

        //------近い線分検索--------------------------
        public int getNearFigEdge(ClsXYZ pp)
        {
            // near starts at 0 and maxDis comes from item 0, so index 0 is returned when nothing
            // is nearer, including when the list has one item.
            int near = 0;
            double dis = 0;

            double maxDis = DistanceEdge(pp, 0);
            //近距離算出 
            for (int i = 1; i < this.Count; i++)
            {
                // Every item is measured with DistanceEdge, with no on-line or type filter; on
                // ties the lowest index is kept.
                dis = DistanceEdge(pp, i); //近距離算出 

                if (dis < maxDis)
                {
                    maxDis = dis;
                    near = i;
                }
            }
            return near;
        }
        //----linelistの始点と終点が同じだったらCircleに変更--
        public object ChkCircle(object obj, ClsXYZ op)
        {
            // obj is returned as it was unless it is an arc that IsCircle reports as a full
            // circle.
            object obj2 = new object();
            obj2 = obj;
            if(obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc ar = new ClsArc();
                // The changes below act on ar, which Set fills from obj, so obj itself is not used
                // for the split.
                ar.Set((ClsArc)obj);
                if(ar.IsCircle())
                {

                    // deg is the direction from the centre toward op, and the split is made across
                    // that direction.
                    double deg = ar.Cp.aTan3(op);
                    // The angle goes to polarToRect in radians, as the PI/2 offsets show.
                    ClsXYZ sp = ar.Cp.polarToRect(ar.rr, deg - Math.PI / 2);
                    // The two ends lie at rr from the centre, a quarter turn either side of deg;
                    // if deg is 0 they sit at -PI/2 and +PI/2.
                    ClsXYZ ep = ar.Cp.polarToRect(ar.rr, deg + Math.PI / 2);
                    ar.Sp.Set(sp);
                    ar.Ep.Set(ep);
                    obj2 = ar;

                    // ar2 holds the same circle with its ends swapped, so the returned arc and ar2
                    // cover the two halves.
                    ClsArc ar2 = new ClsArc();
                    ar2.Set(ar);
                    ar2.Sp.Set(ep);
                    ar2.Ep.Set(sp);
                    // The second half is appended to this list, so each split adds one item; a
                    // caller looping up to a Count read beforehand will not reach it.
                    this.Add(ar2);
                }
 
                
            }
            return obj2;
        }

        public object ChkCircle2(object obj, ClsXYZ op)
        {
            object obj2 = new object();
            obj2 = obj;
            if (obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc ar = new ClsArc();
                ar.Set((ClsArc)obj);
                if (ar.IsCircle())
                {
                    // Unlike ChkCircle, the circle is not split and nothing is added; both ends
                    // are moved to op, so it starts and ends there.
                    ar.Sp.Set(op);
                    ar.Ep.Set(op);
                    obj2 = ar;
                }
            }
            return obj2;
        }
    }
}
