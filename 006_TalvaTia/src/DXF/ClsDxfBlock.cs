/*
 * Stores one DXF block (its name, base point and entity list) and turns that list into figures.
 * SetBlock parses a block's code/value strings through ClsDXF, reduces them to a single block with
 * GetBlockData and copies that in with Set. GetVectorFig then walks dList and picks each entity's
 * conversion by its full runtime type name, appending one figure or a whole list per entity.
 */
using System.Collections;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    public class ClsDxfBlock
    {
        public string Name = "";
        public ClsXYZ Sp = new ClsXYZ();

        public ClsDxfList dList = new ClsDxfList();

        // Initialize
        public void Init()
        {
            Name = "";
            Sp.Init();
            dList.Clear();
        }

        // Set Dxf Data
        public ClsDxfBlock DxfSet(int no, string str, double scal)
        {
            // Only the block name and the base point are read here; every other group code falls
            // through unchanged, and this is returned so calls can be chained.
            switch (no) {
            case 2:
                Name = str;
                break;
            case 10:
                Sp.x = ClsValue.StrToDouble(str);
                break;
            case 20:
                Sp.y = ClsValue.StrToDouble(str);
                break;
            case 30:
                Sp.z = ClsValue.StrToDouble(str);
                break;
            }
            return this;
        }

        //-------------------------------------------
        // Extract Block List from Text String List 
        public void SetBlock(int sw, ArrayList strList)
        {
            ClsDXF dxfC = new ClsDXF();
            // The parsed list is reduced to one block, and Set copies its fields in rather than
            // keeping that block object.
            ClsDxfList bList = dxfC.GetDxfData2(1, sw, strList);   // block label string,
            ClsDxfBlock blockC = new ClsDxfBlock();                 // ClsDxfBlock
            blockC = bList.GetBlockData();
            Set(blockC);
        }

        // Set 
        public void Set(ClsDxfBlock obj)
        {
            Name = obj.Name;
            // The base point is copied into this block's own point object rather than shared with
            // obj.
            Sp.Set(obj.Sp);
            dList.Set(obj.dList);
        }
        // Get Vector Fig
        public ClsFigList GetVectorFig()
        {
            ClsFigList dList0 = new ClsFigList();
            // Entities are matched by exact type name, so any type not listed, such as an insert,
            // adds nothing; polyline and vertex entries are cast but contribute no figure either.
            foreach (object obj in dList) {
                switch (obj.GetType().ToString()) {
                case "TalvaTia.DXF.ClsDxfPoint":
                    ClsDxfPoint pPoint = (ClsDxfPoint)obj;
                    dList0.Add(pPoint.GetPoint());
                    break;
                case "TalvaTia.DXF.ClsDxfLine":
                    ClsDxfLine pLine = (ClsDxfLine)obj;
                    dList0.Add(pLine.GetLine());
                    break;
                case "TalvaTia.DXF.ClsDxfArc":
                    ClsDxfArc pArc = (ClsDxfArc)obj;
                    dList0.Add(pArc.GetArc());
                    break;
                case "TalvaTia.DXF.ClsDxfLwPolyLine":
                    ClsDxfLwPolyLine pPoly = (ClsDxfLwPolyLine)obj;
                    // Polylines, solids and splines each expand to several figures, so their lists
                    // are appended with AddList instead of Add.
                    dList0.AddList(pPoly.GetVectorFig());
                    break;
                case "TalvaTia.DXF.ClsDxfPolyLine":
                    ClsDxfPolyLine pPolyLine = (ClsDxfPolyLine)obj;
                    break;
                case "TalvaTia.DXF.ClsDxfSolid":
                    ClsDxfSolid pSolid = (ClsDxfSolid)obj;
                    dList0.AddList(pSolid.GetSolid());
                    break;
                case "TalvaTia.DXF.ClsDxfSpline":
                    ClsDxfSpline pSpline = (ClsDxfSpline)obj;
                    dList0.AddList(pSpline.GetVectorFigA(0));
                    break;
                case "TalvaTia.DXF.ClsDxfText":
                    ClsDxfText pText = (ClsDxfText)obj;
                    dList0.Add(pText.GetText());
                    break;
                case "TalvaTia.DXF.ClsDxfMtext":
                    ClsDxfMtext pMtext = (ClsDxfMtext)obj;
                    dList0.Add(pMtext.GetText());   // Add 
                    break;
                case "TalvaTia.DXF.ClsDxfVertex":
                    ClsDxfVertex pVertex = (ClsDxfVertex)obj;
                    break;
                }
            }
            return dList0;
        }
    }
}
