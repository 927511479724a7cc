/*
 * Checks the NC text helpers: variable substitution and assignment, the subprogram repeat count,
 * taper code output, signed arithmetic without brackets, and the row a pocket contour writes for
 * an arc.
 */
using System.Collections;
using TalvaTia.NC;
using TalvaTia.Pocket;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>NC text (variables, repeat counts, taper codes) and pocket rows.</summary>
    public class NcPocketTests
    {
        [Fact]
        public void NcVariablesRepeatCountsAndTaperAnglesComeOutRight()
        {
            ClsNcDataVal v = new ClsNcDataVal();
            v.Set("#1", 5);
            v.Set("#12", 7);
            // #12 must not be read as #1 followed by 2; running StrCvt a second time changes
            // nothing because no variables are left.
            Assert.Equal("X5 Y7", v.StrCvt(v.StrCvt("X#1 Y#12")));
            Assert.Equal("5", v.StrCvt("#1"));
            foreach (string line in new[] { "#2=[#1+2]*3", "#3=[1+2]*[3+4]" })
                v.StrCvtEqual(line, v.EqualCheck(line));
            // [#1+2]*3 gives (5+2)*3 = 21, and [1+2]*[3+4] gives 3*7 = 21.
            Assert.Equal(21, v.val[2]);
            Assert.Equal(21, v.val[3]);
            Assert.Equal(3, new ClsNcStr().GetSubLNo("M98P100L3Q45."));
            ClsNcTaper tp = new ClsNcTaper { SwTaperCode = 2 };
            Assert.Equal("G52T1.5", tp.TaperOut(1.5));
            // Cancelling and then tapering again gives the same code as the first time.
            Assert.Equal("G50T0", tp.TaperCancel());
            Assert.Equal("G52T1.5", tp.TaperOut(1.5));
            Assert.Equal("-6", new ClsMathFormula().CalcNonKakko("2*-3"));
            // A sign straight after an operator belongs to the number: 2*-3 = -6 and 2--3 = 5.
            Assert.Equal("5", new ClsMathFormula().CalcNonKakko("2--3"));
        }

        [Fact]
        public void PocketArcRowKeepsItsRadiusField()
        {
            ClsPocket outline = new ClsPocket();
            // The G03 arc runs from (100,0) to (100,100) around (100,50), so its radius is 50.
            outline.SetData(new ArrayList { "ST,(0,0,0)", "G01,(100,0,0)", "G03,(100,100,0),(100,50,0)", "G01,(0,100,0)", "G01,(0,0,0)" });
            string row = (string)outline.MakeTmpList()[1];
            Assert.EndsWith("),50.000000,0.000000,0.000000", row);
        }
    }
}
