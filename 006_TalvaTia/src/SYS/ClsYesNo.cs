/*
 * Finds which line or arc in a figure list lies on a given point, and maps a selection index to a
 * stored figure number. Callers set Gp, MPoint and vecFig before calling ChkWhichFig, which first
 * redraws the list on Gp and then tests the figures in list order.
 */
using System.Collections;
using System.Drawing;
using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.SYS
{
	//*********************************************************
	//********************* Class ClsYesNo ********************
	//*********************************************************
	public class ClsYesNo
	{
        /// <summary>
        /// Must be set before ChkWhichFig, which draws on it.
        /// </summary>
        public Graphics Gp;
        public ClsXYZ MPoint = new ClsXYZ();
        public ClsFigList vecFig = new ClsFigList();
        public ArrayList AtCnt = new ArrayList();
        public ClsSetData SetDat = new ClsSetData();
        public ClsLayer CLayer = new ClsLayer();

        //*******************************************
        //******************* constructor ***********
        //*******************************************
        public ClsYesNo()
        {
		}
        //***************************************************
        //********************** chk where position fig ********
        //***************************************************
        public int ChkWhichFig()
        {
            vecFig.Draw(Gp, SetDat, CLayer, 1);
            int j = vecFig.Count;
            int ret = -1;
            // Returns the index of the first line or arc whose chkOnline test for MPoint is above
            // 0, or -1; other figure types are skipped.
            for (int i = 0; i < j; i++)
            {
                object obj = vecFig[i];
                if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine t0 = (ClsLine)obj;
                    if (t0.chkOnline(MPoint) > 0)
                    {
                        ret = i;
                    }
                }
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc t0 = (ClsArc)obj;
                    if (t0.chkOnline(MPoint) > 0)
                    {
                        ret = i;
                    }
                }
                if (ret != -1)
                {
                    break;
                }
            }
            return ret;
        }
        //***************************************************
        //********************* get no ************************
        //***************************************************
        public int GetFigNo(int no)
        {
            // AtCnt must hold boxed ints; an index out of range or another stored type throws.
            int p = (int)AtCnt[no];
            return p;
        }
    }
}
