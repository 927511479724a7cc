using System;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    /// <summary>
    /// DXF dimension entity; Pp[0] to Pp[6] take the point codes 10-16, 20-26 and 30-36 by their
    /// last digit.
    /// </summary>
    public class ClsDxfDimension
    {
        public string Name = "";
        public ClsElm Em = new ClsElm();           // element
        public ClsXYZ[] Pp = new ClsXYZ[7];

        public int vs = 0;      // dimension type
        public double th = 0;	// angle for linear dimension

        // Constructor
        public ClsDxfDimension()
        {
            Init();
        }

        // Initialize
        public void Init()
        {
            Name = "";
            Em.Init();                              // element
            Em.FigType = ClsElmType.Fig_DIM;                       // Free Dimension
            vs = 0;                                 //
            th = 0;                                 // angle for linear dimension
            // Fresh points each time, so a repeat Init does not share points with earlier output.
            for (int i = 0; i < 7; i++) Pp[i] = new ClsXYZ();
        }
        // Set Dxf Class
        public void DxfSet(int no, string str)
        {
            // CHECK DATA
            int tf = 0;
            switch (no) {
            case 2: Name = str; break; // block Name
            case 5: break;		// OBJECT ID
            case 100: break;		// STANDARD CLASS MARKER
            case 1000: break;	// X DATA
            case 1001: break;	// Extended Data Section
            case 1002: break;	// X data App block
            case 1003: tf = 1; break;	// X data Layer name
            case 1004: tf = 1; break;	// X data Byte block
            case 1005: break;	// X data Database handle
            case 330: break;	// SOFT-POINTER ID/HANDLE to owner
            default: tf = 1; break;
            }

            // SET DATA
            if (tf > 0) {
                // Unlike ClsDxfArc, no scale is applied to dimension values.
                double val = ClsValue.StrToDouble(str);
                switch (no) {
                case 10: Pp[0].x = val; break;     // Center Point X
                case 20: Pp[0].y = val; break;     // Center Point Y
                case 30: Pp[0].z = val; break;     // Center Point Z
                case 11: Pp[1].x = val; break;     // Center Point X
                case 21: Pp[1].y = val; break;     // Center Point Y
                case 31: Pp[1].z = val; break;     // Center Point Z
                case 12: Pp[2].x = val; break;     // Center Point X 
                case 22: Pp[2].y = val; break;     // Center Point Y 
                case 32: Pp[2].z = val; break;     // Center Point Z 
                case 13: Pp[3].x = val; break;     // Center Point X 
                case 23: Pp[3].y = val; break;     // Center Point Y 
                case 33: Pp[3].z = val; break;     // Center Point Z 
                case 14: Pp[4].x = val; break;     // Center Point X 
                case 24: Pp[4].y = val; break;     // Center Point Y 
                case 34: Pp[4].z = val; break;     // Center Point Z 
                case 15: Pp[5].x = val; break;     // Center Point X 
                case 25: Pp[5].y = val; break;     // Center Point Y 
                case 35: Pp[5].z = val; break;     // Center Point Z 
                case 16: Pp[6].x = val; break;     // Center Point X 
                case 26: Pp[6].y = val; break;     // Center Point Y 
                case 36: Pp[6].z = val; break;     // Center Point Z 
                // The angle is kept in the file's units and passed to the text unchanged.
                case 50: th = val; break;         // Angle

                // Only the low bits of code 70 give the type; flag bits above it are dropped before
                // GetVectorFig uses it, except on a linear type (0), whose flagged value keeps
                // taking the default (linear) branch.
                case 70: vs = ((int)val & 0x07) == 0 ? (int)val : (int)val & 0x07; break;      // Dimension Type
                case 17: break;    //::: Point
                case 18: break;
                case 19: break;
                case 27: break;
                case 28: break;
                case 29: break;
                case 37: break;
                case 38: break;
                case 39: break;
                case 40: break;    //::: Float
                case 41: break;
                case 42: break;
                case 43: break;
                case 44: break;
                case 45: break;
                case 46: break;
                case 47: break;
                case 48: break;
                case 49: break;
                }
            }
        }

        // Get Vector Figure
        public ClsFigList GetVectorFig()
        {
            ClsFigList dList = new ClsFigList();
            // Types 0, 4 and 5 give an empty list; only other values draw lines and text.
            switch (vs) {
            case 0:		// 0: Linear Dimension, 1: Aligned, 2: Angular, 3: Diameter
                break;
            case 4:
                break;
            case 5: //Archlar Dimension
                break;
            default:	// Linear ( Auto)
                        // Dimension Line
                ClsXYZ p = new ClsXYZ();        // new point
                // Distance and direction from Pp[4] to Pp[0] are carried over to Pp[3] to get the
                // second corner.
                double r = Pp[4].Distance2D(Pp[0]);
                double angle = Pp[4].aTan3(Pp[0]);
                p = Pp[3].polarToRect(r, angle);
                ClsLine pLine = new ClsLine();	// Dimension LINE 1
                pLine.Em.Set(7, 6, 1);
                pLine.Set(Pp[0], Pp[4]);
                dList.Add(pLine);

                // Projects that corner onto the first line's perpendicular at its start, squaring
                // the figure.
                p = pLine.GetVerticalSpPoint(p);

                pLine = new ClsLine();	// Dimension LINE 2
                pLine.Em.Set(7, 6, 1);
                pLine.Set(Pp[3], p);
                dList.Add(pLine);


                pLine = new ClsLine();	// Dimension LINE 3
                pLine.Em.Set(7, 6, 1);
                pLine.Set(Pp[0], p);
                dList.Add(pLine);

                // Text
                r = Pp[4].Distance2D(Pp[3]);
                string str = r.ToString();
                ClsText2 pText = new ClsText2();
                pText.Set(Pp[1], str, th, 6);
                dList.Add(pText);
                break;
            }
            return dList;
        }
        // End of Class  
    }
}
