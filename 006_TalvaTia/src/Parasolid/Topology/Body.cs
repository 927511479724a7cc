/*
 * Holds one body record and links it to the objects it refers to. Set parses fields 2 through 25
 * of a comma-joined record into the integer and double fields, skipping the first two. SetData
 * then looks up the integer references in a DataList by type name and index and stores each object
 * in the matching p-field. Set must run first, since SetData reads the integers it fills. A lookup
 * that returns null shows a message box and leaves that field unset, and the remaining lookups
 * still run.
 */
using System;
using System.Collections.Generic;
using TalvaTia.Parasolid;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.Parasolid.AssociatedData;
using TalvaTia.Parasolid.Geometry;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Topology
{
    public class Body
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int ListChain = 0;
        public int Surface = 0;
        public int Curve = 0;
        public int Point = 0;
        public int Key = 0;
        public double ResSize = 0;
        public double ResLine = 0;
        public int RefInstance = 0;
        public int Next = 0;
        public int Prev = 0;
        public int State = 0;
        public int Owner = 0;
        public int BodyType = 0;
        public int NgmState = 0;
        public int Shell = 0;
        public int BundSurface = 0;
        public int  BundCurve = 0;
        public int BundPoint = 0;
        public int Region = 0;
        public int Edge = 0 ;
        public int Vertex = 0;

        public const int SCH_solid_body = 1;
        public const int SCH_wire_body = 2;
        public const int SCH_sheet_body = 3;
        public const int SCH_general_body = 6;

        /// <summary>
        /// Object links filled by SetData from the integer fields; pInstance holds the RefInstance
        /// link.
        /// </summary>
        public AttribGroupU pAtGroup;
        public List pList;
        public SurfaceU pSurface;

        public CurveU pCurve;

        public Point pPoint;
        public Key pKey;
        public Instance pInstance;
        public Body pNext;
        public Body pPrev;
        public World pOwner;

        public Shell pShell;

        public SurfaceU pBundSurface;         // pointer to attached surface bundle
        public CurveU pBundCurve;             // pointer to attached curve bundle
        public Point pBundPoint;              // pointer to attached point bundle
      
        public Region pRegion;
      
        public Edge pEdge;              // pointer to the edge chain of wire edges (if any)
        public Vertex pVertex;             // pointer to the vertex chain of isolated vertices (if any)
      

        /// <summary>
        /// Field order is fixed: index 17 is BodyType and index 25 is Vertex. A record needs at
        /// least 26 fields, or the array access throws IndexOutOfRangeException.
        /// </summary>
        public void Set(string str)
        {
            string[] strL1 = str.Split(',');

            Index         = ClsValue.StrToInt(strL1[2]);
            Id         = ClsValue.StrToInt(strL1[3]);
            AtGroup       =  ClsValue.StrToInt(strL1[4]);
            ListChain     = ClsValue.StrToInt(strL1[5]);
            Surface       = ClsValue.StrToInt(strL1[6]);
            Curve         = ClsValue.StrToInt(strL1[7]);
            Point         = ClsValue.StrToInt(strL1[8]);
            Key           = ClsValue.StrToInt(strL1[9]);
            ResSize       = ClsValue.StrToDouble(strL1[10]);
            ResLine       = ClsValue.StrToDouble(strL1[11]);
            RefInstance   = ClsValue.StrToInt(strL1[12]);
            Next          = ClsValue.StrToInt(strL1[13]);
            Prev          = ClsValue.StrToInt(strL1[14]);
            State         = ClsValue.StrToInt(strL1[15]);
            Owner         = ClsValue.StrToInt(strL1[16]);
            BodyType        = ClsValue.StrToInt(strL1[17]);
            NgmState   = ClsValue.StrToInt(strL1[18]);
            Shell       = ClsValue.StrToInt(strL1[19]);
            BundSurface   = ClsValue.StrToInt(strL1[20]);
            BundCurve     = ClsValue.StrToInt(strL1[21]);
            BundPoint     = ClsValue.StrToInt(strL1[22]);
            Region        = ClsValue.StrToInt(strL1[23]);
            Edge          = ClsValue.StrToInt(strL1[24]);
            Vertex        = ClsValue.StrToInt(strL1[25]);
       }
        /// <summary>
        /// Each link is resolved only when its integer is nonzero, except ListChain, and the result
        /// is cast to the field's type. The lookups do not depend on each other, so their order
        /// only decides the order of any error boxes.
        /// </summary>
        public void SetData(DataList dList)
        {

            Elements elem = new Elements();
            object Pobj = new object();
           if(AtGroup !=0)
           {
               Pobj = dList.GetData("TalvaTia.Parasolid.SchemaDefinition.AttribGroup", AtGroup);
               if(Pobj == null)
               {
                   // MessageBox.Show waits until the user closes it, so a record with several
                   // failed links raises one box after another.
                   MessageBox.Show("Body AtGroup Error");
               }
               else
               {
                   pAtGroup = (AttribGroupU)Pobj; 
               }
           }

            // ListChain has no zero check, so it is looked up even when 0, and a failed lookup
            // still shows "Body pList Error".
            Pobj = dList.GetData("TalvaTia.Parasolid.AssociatedData.List", ListChain);
            if(Pobj == null)
            {
                MessageBox.Show("Body pList Error");
            }
            else
            {
                pList = (TalvaTia.Parasolid.AssociatedData.List)Pobj; 
            }


            if (Surface != 0)
            {
                // Surface and Curve go through the general type-name lookup, unlike the bundle
                // links below.
                Pobj = dList.GetData("TalvaTia.Parasolid.Geometry.SurfaceU", Surface);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pSurface Error");
                }
                else
                {
                    pSurface = (SurfaceU)Pobj;
                }
                
            }

            if (Curve != 0)
            {
                Pobj = dList.GetData("TalvaTia.Parasolid.Geometry.CurveU", Curve);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pCurve Error");
                }
                else
                {
                    pCurve = (CurveU)Pobj;
                }
            }

            if (Point != 0)
            {
                Pobj = dList.GetData("TalvaTia.Parasolid.Geometry.Point", Point);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pPoint Error");
                }
                else
                {
                    pPoint = (TalvaTia.Parasolid.Geometry.Point)Pobj;
                
                }
            }

            if (RefInstance != 0)
            {
                // RefInstance is stored in pInstance, not in a field named after it.
                Pobj = dList.GetData("TalvaTia.Parasolid.Topology.Instance", RefInstance);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pInstance Error");
                }
                else
                {
                    pInstance = (Instance)Pobj;
                 
                }
            }

            if (Shell != 0)
            {
                Pobj = dList.GetData("TalvaTia.Parasolid.Topology.Shell", Shell);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pShell Error");
                }
                else
                {
                    pShell = (Shell)Pobj;
                }
            }

            if ( BundSurface !=0)
            {
                // The bundle surface and curve use dedicated lookups on dList instead of a type
                // name.
                Pobj = dList.GetDataSurfaceU(BundSurface);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pBundSurface Error");
                }
                else
                {
                    pBundSurface = (SurfaceU)Pobj;
                }
            }

            if (BundCurve != 0)
            {
                Pobj = dList.GetDataCurveU(BundCurve);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pBundCurve Error");
                }
                else
                {
                    pBundCurve = (CurveU)Pobj;
                }
            }

            if (BundPoint != 0)
            {
                // BundPoint is looked up under the same Point type name as Point, only with its
                // own index.
                Pobj = dList.GetData("TalvaTia.Parasolid.Geometry.Point", BundPoint);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pBundPoint Error");
                }
                else
                {
                    pBundPoint = (TalvaTia.Parasolid.Geometry.Point)Pobj;
                }
            }

            if (Region != 0)
            {
                Pobj = dList.GetData("TalvaTia.Parasolid.Topology.Region", Region);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pRegion Error");
                }
                else
                {
                    pRegion = (Region)Pobj;
                }
            }

            if (Edge != 0)
            {
                // Edge and Vertex are optional; when they are zero, pEdge and pVertex stay unset.
                Pobj = dList.GetData("TalvaTia.Parasolid.Topology.Edge", Edge);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pEdge Error");
                }
                else
                {
                    pEdge = (Edge)Pobj;
                }
            }

            if (Vertex != 0)
            {
                Pobj = dList.GetData("TalvaTia.Parasolid.Topology.Vertex", Vertex);
                if (Pobj == null)
                {
                    MessageBox.Show("Body pVertex Error");
                }
                else
                {
                    pVertex = (Vertex)Pobj;
                }
            }
        }

    }
}
