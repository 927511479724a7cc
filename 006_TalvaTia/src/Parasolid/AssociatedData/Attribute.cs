/*
 * Parses comma-separated text records for attributes, groups and lists into objects that keep both
 * the raw integer indices read from each record and the object references resolved from them. The
 * parsing Set(string) methods fill the integer fields by token position. A later SetData(DataList)
 * pass looks those indices up among the loaded objects and stores the matches in the p-prefixed
 * fields, so it can only succeed after every referenced record is already in the DataList. An
 * index of zero means no link and is counted as resolved. AttributeOwnerU and FieldValuesU act as
 * typed holders: each overloaded Set stores its argument in the field for that type and copies the
 * argument's Index.
 */
using System;
using System.Collections.Generic;

using TalvaTia.SYS;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.AssociatedData
{
    /// <summary>
    /// Holds an attribute's owner as typed references covering fourteen entity kinds, plus that
    /// entity's Index. Each Set overload fills only the field for its argument's type and leaves
    /// the others as they were, so two calls with different kinds leave two fields set.
    /// </summary>
    public class AttributeOwnerU
    {
        public TalvaTia.Parasolid.Topology.Assembly pAssembly;
        public TalvaTia.Parasolid.Topology.Instance pInstance;
        public TalvaTia.Parasolid.Topology.Body pBody;
        public TalvaTia.Parasolid.Topology.Shell pShell;
        public TalvaTia.Parasolid.Topology.Region pRegion;
        public TalvaTia.Parasolid.Topology.Face pFace;
        public TalvaTia.Parasolid.Topology.Loop pLoop;
        public TalvaTia.Parasolid.Topology.Edge pEdge;
        public TalvaTia.Parasolid.Topology.Fin pFin;
        public TalvaTia.Parasolid.Topology.Vertex pVertex;
        public TalvaTia.Parasolid.Geometry.SurfaceU pSurface;
        public TalvaTia.Parasolid.Geometry.CurveU pCurve;
        public TalvaTia.Parasolid.Geometry.Point pPoint;
        public Group pGroup;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough AttributeOwner");
        }
        public void Set(object obj)
        {
            // Dispatches on the exact runtime type name. An object of a derived class, or of any
            // type not listed, matches no branch and the call changes nothing. A null obj throws
            // NullReferenceException at GetType.
            String Type = obj.GetType().ToString();
            if (Type == "TalvaTia.Parasolid.Topology.Assembly") Set((TalvaTia.Parasolid.Topology.Assembly)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Instance") Set((TalvaTia.Parasolid.Topology.Instance)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Body") Set((TalvaTia.Parasolid.Topology.Body)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Shell") Set((TalvaTia.Parasolid.Topology.Shell)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Region") Set((TalvaTia.Parasolid.Topology.Region)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Face") Set((TalvaTia.Parasolid.Topology.Face)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Loop") Set((TalvaTia.Parasolid.Topology.Loop)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Edge") Set((TalvaTia.Parasolid.Topology.Edge)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Fin") Set((TalvaTia.Parasolid.Topology.Fin)obj);
            if (Type == "TalvaTia.Parasolid.Topology.Vertex") Set((TalvaTia.Parasolid.Topology.Vertex)obj);
            if (Type == "TalvaTia.Parasolid.Geometry.SurfaceU") Set((TalvaTia.Parasolid.Geometry.SurfaceU)obj);
            if (Type == "TalvaTia.Parasolid.Geometry.CurveU") Set((TalvaTia.Parasolid.Geometry.CurveU)obj);
            if (Type == "TalvaTia.Parasolid.Geometry.Point") Set((TalvaTia.Parasolid.Geometry.Point)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.Group") Set((TalvaTia.Parasolid.AssociatedData.Group)obj);
        }
        /// <summary>
        /// Each typed overload copies the entity's Index into this holder's Index, so after a call
        /// Index refers to the entity just stored.
        /// </summary>
        public void Set(TalvaTia.Parasolid.Topology.Assembly obj)
        {
            Index = obj.Index;
            pAssembly = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Instance obj)
        {
            Index = obj.Index;
            pInstance = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Body obj)
        {
            Index = obj.Index;
            pBody = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Shell obj)
        {
            Index = obj.Index;
            pShell = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Region obj)
        {
            Index = obj.Index;
            pRegion = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Face obj)
        {
            Index = obj.Index;
            pFace = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Loop obj)
        {
            Index = obj.Index;
            pLoop = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Edge obj)
        {
            Index = obj.Index;
            pEdge = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Fin obj)
        {
            Index = obj.Index;
            pFin = obj;
        }
        public void Set(TalvaTia.Parasolid.Topology.Vertex obj)
        {
            Index = obj.Index;
            pVertex = obj;
        }
        public void Set(TalvaTia.Parasolid.Geometry.SurfaceU obj)
        {
            Index = obj.Index;
            pSurface = obj;
        }
        public void Set(TalvaTia.Parasolid.Geometry.CurveU obj)
        {
            Index = obj.Index;
            pCurve = obj;
        }
        public void Set(TalvaTia.Parasolid.Geometry.Point obj)
        {
            Index = obj.Index;
            pPoint = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.Group obj)
        {
            Index = obj.Index;
            pGroup = obj;
        }
        /// <summary>
        /// Stays 0 until a typed Set is called.
        /// </summary>
        public int Index = 0;
        public int vAssembly = 0;
        public int vInstance = 0;
        public int vBody = 0;
        public int vShell = 0;
        public int vRegion = 0;
        public int vFace = 0;
        public int vLoop = 0;
        public int vEdge = 0;
        public int vFin = 0;
        public int vVertex = 0;
        public int vSurface = 0;
        public int vCurve = 0;
        public int vPoint = 0;
        public int vGroup = 0;

    }




    /// <summary>
    /// One attribute record. Set(string) reads its integer links, and SetData turns them into the
    /// definition, owner, group neighbours, same-type neighbours and field value objects.
    /// </summary>
    public class AttributePs
    {
        public AttribDef pDef;
        public AttributeOwnerU pOwner;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pNext;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pPrev;
        public AttributePs pNextOfType;
        public AttributePs pPrevOfType;

        public void Set(string str)
        {
            // Tokens 0 to 2 are ignored. At least 11 tokens are needed, or indexing past the array
            // end throws IndexOutOfRangeException. For example "a,b,c,5,1,2,3,0,0,0,0,7,0" yields
            // Index 5, Id 1, Definition 2, Owner 3, all four link fields 0 and Field [7, 0].
            string[] tokens = str.Split(',');
            Index = ClsValue.StrToInt(tokens[3]);
            Id = ClsValue.StrToInt(tokens[4]);
            Definition = ClsValue.StrToInt(tokens[5]);
            Owner = ClsValue.StrToInt(tokens[6]);
            Next = ClsValue.StrToInt(tokens[7]);
            Prev = ClsValue.StrToInt(tokens[8]);
            NextOfType = ClsValue.StrToInt(tokens[9]);
            PrevOfType = ClsValue.StrToInt(tokens[10]);
            int end = tokens.Length;
            // Every token from position 11 onward is one field value index, so the number of
            // fields follows the record length; a record of exactly 11 tokens gives an empty
            // Field.
            for (int i = 11; i < end; i++)
            {
                Field.Add(ClsValue.StrToInt(tokens[i]));
            }
        }
        //solution with pointer slows down the speed a bit, but clear more.

        public void SetData(DataList dList)
        {
            // count tallies links that are either absent (index 0) or resolved. Six fixed links
            // plus one per Field entry are expected, and a shortfall means some nonzero index was
            // not found in dList.
            int count = 0;
            if (Definition == 0)
            {
                count++;
            }
            else
            {
                // The explicit cast throws InvalidCastException if the object stored under that
                // index is not an AttribDef. A null result passes the cast and is simply not
                // counted.
                pDef = (AttribDef)dList.GetData(Definition);
                if (pDef != null) { count++; }
            }

            if (Owner == 0)
            {
                count++;
            }
            else
            {
                // The owner is resolved through a dedicated lookup that yields an AttributeOwnerU
                // holder, not a raw topology entity.
                pOwner = dList.GetDataAttributeOwnerU(Owner);
                if (pOwner != null) { count++; }
            }
            if (Next == 0)
            {
                count++;
            }
            else
            {
                pNext = dList.GetDataAttributeGroup(Next);
                if (pNext != null) count++;
            }
            if (Prev == 0)
            {
                count++;
            }
            else
            {
                pPrev = dList.GetDataAttributeGroup(Prev);
                if (pPrev != null) count++;
            }
            if (NextOfType == 0)
            {
                count++;
            }
            else
            {
                // Same-type chain links are cast to AttributePs, so they must point at other
                // attribute records or the cast throws.
                pNextOfType = (AttributePs)dList.GetData(NextOfType);
                if (pNextOfType != null) count++;
            }
            if (PrevOfType == 0)
            {
                count++;
            }
            else
            {
                pPrevOfType = (AttributePs)dList.GetData(PrevOfType);
                if (pPrevOfType != null) count++;
            }

            int fcount = Field.Count;
            for (int i = 0; i < fcount; i++)
            {
                // Field holds boxed ints added by Set(string), so this unboxing cast to int
                // matches.
                int valueList = (int)this.Field[i];
                if (valueList == 0)
                {
                    count++;
                }
                else
                {
                    // Only resolved nonzero entries are appended to pField, so a zero or
                    // unresolved entry leaves no placeholder and pField can be shorter than Field,
                    // with positions shifted. For Field [7, 0] with 7 found, pField gets one
                    // element and count rises by 2.
                    FieldValuesU FieldValueU = dList.GetDataFieldValueU(valueList);
                    if (FieldValueU != null)
                    {
                        pField.Add(FieldValueU);
                        count++;
                    }
                }

            }
            // With two field entries the threshold is 8. Any unresolved link drops count below it
            // and raises a modal message box, while the links already resolved are kept.
            if (count < (6 + fcount))
            {
                System.Windows.Forms.MessageBox.Show("Attributes Error");
            }
        }


        public int Index = 0;   //index 값
        public int Id = 0;      //ID
        public int Definition = 0;      //멤버 pAttribDef Index 등록한 attribDef 의이름 
        public int Owner = 0;      //멤버 pAttributeOwner Index 에 등록한 entity AttributeOwner 의 Index 값
        public int Next = 0;       //멤버 pAttribGroup Index  List에 등록된 다음 AtGroup 열결 첫번째 경우는 Attribute
        public int Prev = 0;       //멤버 pAttribGroup Index
        public int NextOfType = 0; //멤버 pAttribute Index 의 다음 Attribute entity index
        public int PrevOfType = 0; //멤버 pAttribute Index
        public System.Collections.ArrayList Field = new System.Collections.ArrayList();	//멤버 pFieldValueArray Index 형성된 field 면 field value 이름 값을 indexing 아니면 0 indexing
        public System.Collections.ArrayList pField = new System.Collections.ArrayList();
    }

    /// <summary>
    /// Value list whose Set keeps the whole raw record line as a single string element after
    /// showing a notice; Index is not parsed from it and stays 0.
    /// </summary>
    public class AxisValues : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough AxusValues");
            base.Add(str);
        }
        public int Index = 0;

    }


    /// <summary>
    /// Behaves like AxisValues: Set stores the raw line as one element and leaves Index at 0.
    /// </summary>
    public class CharValues : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough CharValues");
            base.Add(str);
        }
        public int Index = 0;

    }

    /// <summary>
    /// Behaves like AxisValues: Set stores the raw line as one element and leaves Index at 0.
    /// </summary>
    public class DirectionValues : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough DirectionValues ");
            base.Add(str);
        }
        public int Index = 0;

    }

    /// <summary>
    /// Holds references to char and Unicode value lists; its Set(string) parses nothing and only
    /// shows a notice.
    /// </summary>
    public class FieldName
    {
        public CharValues pCharValues;
        public UnicodeValues pUnicValues;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough FieldName ");
        }
        public int Index = 0;
    }
    /// <summary>
    /// Set(string) adds nothing to the list and leaves Index at 0.
    /// </summary>
    public class FieldNames : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough FielsNames");
        }
        public int Index = 0;
    }

    /// <summary>
    /// Typed holder for one attribute field's value list. As in AttributeOwnerU, each Set overload
    /// stores its argument in the matching field and copies its Index.
    /// </summary>
    public class FieldValuesU
    {
        public IntValues pIntValues;
        public RealValues pRealValues;
        public CharValues pCharValues;
        public PointValues pPointValues;
        public VectorValues pVectorValues;
        public DirectionValues pDirectionValues;
        public AxisValues pAxisValues;
        public TagValues pTagValues;
        public UnicodeValues pUnicodeValues;

        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough FieldValues");
        }
        public void Set(object obj)
        {
            // An unlisted or derived type matches no branch and leaves the holder unchanged.
            String Type = obj.GetType().ToString();
            if (Type == "TalvaTia.Parasolid.AssociatedData.IntValues") Set((TalvaTia.Parasolid.AssociatedData.IntValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.RealValues") Set((TalvaTia.Parasolid.AssociatedData.RealValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.CharValues") Set((TalvaTia.Parasolid.AssociatedData.CharValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.PointValues") Set((TalvaTia.Parasolid.AssociatedData.PointValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.VectorValues") Set((TalvaTia.Parasolid.AssociatedData.VectorValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.DirectionValues") Set((TalvaTia.Parasolid.AssociatedData.DirectionValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.AxisValues") Set((TalvaTia.Parasolid.AssociatedData.AxisValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.TagValues") Set((TalvaTia.Parasolid.AssociatedData.TagValues)obj);
            if (Type == "TalvaTia.Parasolid.AssociatedData.UnicodeValues") Set((TalvaTia.Parasolid.AssociatedData.UnicodeValues)obj);
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.IntValues obj)
        {
            Index = obj.Index;
            pIntValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.RealValues obj)
        {
            Index = obj.Index;
            pRealValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.CharValues obj)
        {
            Index = obj.Index;
            pCharValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.PointValues obj)
        {
            Index = obj.Index;
            pPointValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.VectorValues obj)
        {
            Index = obj.Index;
            pVectorValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.DirectionValues obj)
        {
            Index = obj.Index;
            pDirectionValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.AxisValues obj)
        {
            Index = obj.Index;
            pAxisValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.TagValues obj)
        {
            Index = obj.Index;
            pTagValues = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.UnicodeValues obj)
        {
            Index = obj.Index;
            pUnicodeValues = obj;
        }
        public int Index = 0;
    }
    /// <summary>
    /// Group record whose Set(string) reads tokens 2 to 9, so a record needs at least 10 tokens.
    /// Token positions start one earlier than in AttributePs, where Index is token 3.
    /// </summary>
    public class Group
    {
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pAtGroup;
        public TalvaTia.Parasolid.Topology.Part pPart;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pNext;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pPrev;
        public MemberOfGroup pFieldMember;
        public void Set(string str)
        {
            string[] tokens = str.Split(',');
            Index = ClsValue.StrToInt(tokens[2]);
            Id = ClsValue.StrToInt(tokens[3]);
            AtGroup = ClsValue.StrToInt(tokens[4]);
            Owner = ClsValue.StrToInt(tokens[5]);
            Next = ClsValue.StrToInt(tokens[6]);
            Prev = ClsValue.StrToInt(tokens[7]);
            Type = ClsValue.StrToInt(tokens[8]);
            FirstMember = ClsValue.StrToInt(tokens[9]);
        }

        public int Index = 0;           //Group Number id
        public int Id = 0;
        public int AtGroup = 0;      //멤버 pAttribGroup Index
        public int Owner = 0;        //멤버 pPart Index
        public int Next = 0;         //멤버 pAttribGroup Index
        public int Prev = 0;         //멤버 pAttribGroup Index
        public int Type = 0;             //character ,face ,curve ,region, shell, body, vertex, edge, loop, fin, point
        public int FirstMember = 0;  //멤버 pMemberOfGroup 의 index

    }

    /// <summary>
    /// Holds typed references for a group member's entity, one field per entity kind; Set(string)
    /// parses nothing and only shows a notice.
    /// </summary>
    public class GroupMember
    {
        public TalvaTia.Parasolid.Topology.Instance pInstance;
        public TalvaTia.Parasolid.Topology.Face pFace;
        public TalvaTia.Parasolid.Topology.Region pRegion;
        public TalvaTia.Parasolid.Topology.Loop pLoop;
        public TalvaTia.Parasolid.Topology.Edge pEdge;
        public TalvaTia.Parasolid.Topology.Vertex pVertex;
        public TalvaTia.Parasolid.Geometry.SurfaceU pSurface;
        public TalvaTia.Parasolid.Geometry.CurveU pCurve;
        public TalvaTia.Parasolid.Geometry.Point pPoint;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough GroupMember");
        }
        public int Index = 0;
    }

    /// <summary>
    /// Integer value list parsed from one record. Token 3 is Index and tokens 4 onward are appended
    /// as boxed ints; for example "a,b,c,9,1,2" gives Index 9 and elements [1, 2]. Fewer than 4
    /// tokens throws IndexOutOfRangeException.
    /// </summary>
    public class IntValues : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            string[] tokens = str.Split(',');
            Index = TalvaTia.SYS.ClsValue.StrToInt(tokens[3]);
            int end = tokens.Length;
            for (int i = 4; i < end; i++)
            {
                int temp = ClsValue.StrToInt(tokens[i]);
                base.Add(temp);
            }

        }
        public int Index = 0;

    }

    /// <summary>
    /// Wraps a PointerLisBlock. Set(PointerLisBlock) copies the block's Index into both Index and
    /// PointBlock, so the two are equal after the call.
    /// </summary>
    public class LisBlockU
    {
        public PointerLisBlock pPointBlock;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough LisBlock");

        }
        public void Set(PointerLisBlock obj)
        {
            Index = obj.Index;
            PointBlock = obj.Index;
            pPointBlock = obj;
        }
        public int Index = 0;
        public int PointBlock = 0;

    }

    /// <summary>
    /// List record. Set(string) reads link indices and sizes, and SetData resolves the owner,
    /// neighbours and blocks by scanning the whole DataList.
    /// </summary>
    public class List
    {
        public ListOwnerU pOwner;
        public List pNext;
        public List pPrev;
        public LisBlockU pListBlk;
        public LisBlockU pFingBlk;
        public void Set(string str)
        {
            // Reads tokens 2 to 14, so a record needs at least 15 tokens. A last token of exactly
            // T sets NoTrnsm to 'T'; anything else leaves it ' '.
            string[] token = str.Split(',');
            Index = ClsValue.StrToInt(token[2]);
            Id = ClsValue.StrToInt(token[3]);
            Owner = ClsValue.StrToInt(token[4]);
            Next = ClsValue.StrToInt(token[5]);
            Prev = ClsValue.StrToInt(token[6]);
            ListTp = ClsValue.StrToInt(token[7]);
            ListLn = ClsValue.StrToInt(token[8]);
            BLockLn = ClsValue.StrToInt(token[9]);
            SizeEnt = ClsValue.StrToInt(token[10]);
            ListBlk = ClsValue.StrToInt(token[11]);
            FingBlk = ClsValue.StrToInt(token[12]);
            FingIdx = ClsValue.StrToInt(token[13]);
            if(token[14].Equals("T")) {
                NoTrnsm = 'T';
            }
        }
        public void SetData(DataList dList)
        {
            int count = 0;
            // A fresh ListOwnerU is filled by its own scan and returned, so pOwner is never null
            // after this call, even when no owner matches.
            ListOwnerU ow = new ListOwnerU();
            pOwner = ow.SetData(dList, Owner);
            // Linear scan that matches exact runtime type names. One object can credit two links,
            // since one List can be both Prev and Next and one block both ListBlk and FingBlk.
            foreach (object JRTEMP in dList)
            {
                Type type = JRTEMP.GetType();
                if (type.ToString() == "TalvaTia.Parasolid.AssociatedData.List")
                {
                    List li = (List)JRTEMP;
                    if (li.Index == this.Prev)
                    {
                        pPrev = li;
                        count++;
                    }
                    if (li.Index == this.Next)
                    {
                        pNext = li;
                        count++;
                    }
                }
                if (type.ToString() == "TalvaTia.Parasolid.AssociatedData.PointerLisBlock")
                {
                    PointerLisBlock lb = (PointerLisBlock)JRTEMP;
                    if (lb.Index == this.ListBlk)
                    {
                        // Each match gets a new LisBlockU wrapper, so when ListBlk equals FingBlk
                        // the two fields hold distinct wrappers around the same block.
                        LisBlockU li = new LisBlockU();
                        li.Set(lb);
                        pListBlk = li;
                        count++;
                    }
                    if (lb.Index == this.FingBlk)
                    {
                        LisBlockU li = new LisBlockU();
                        li.Set(lb);
                        pFingBlk = li;
                        count++;
                    }
                }
                // The scan ends early once four links are found; with fewer it runs through the
                // whole list.
                if (count >= 4)
                {
                    break;
                }
            }
            // A zero Prev or Next counts as present after the scan. Example: with Prev 0 and Next
            // 12, ListBlk 13 and FingBlk 14 all found, the loop gives 3, this adds 1, and no error
            // is shown.
            if (Prev == 0) count++;
            if (Next == 0) count++;
            // Falling short shows a modal message box; the links found so far are kept.
            if (count < 4)
            {
                System.Windows.Forms.MessageBox.Show("List Error");
            }

        }

        public int Index = 0;   //index 값
        public int Id = 0;      //ID 같은 type의 값은 같은 ID를 보유함.
        public int Owner = 0;      //멤버 pOwner LisOwner Index 부모 Member로 시작
        public int Next = 0;       //멤버 pList Index 다음 member, 가장 끝자락이면 자기 자신을 indexing
        public int Prev = 0;       //멤버 pList Index 이전 member 처음은 자기 자신 indexing
        public int ListTp = 4;     // 4의 고정값을 가짐
        public int ListLn = 0;     //리스트의 총합 entity 수 list 가 const 히면 사용하는 변수
        public int BLockLn = 20;   //언제나 20으로 고정
        public int SizeEnt = 0;    //entity의 크기
        public int ListBlk = 0;    //멤버 pPonterLisBlock
        public int FingBlk = 0;    //멤버 pPointerLisBlock
        public int FingIdx = 0;    // 언제나 0의 값을 같음
        public char NoTrnsm = ' '; //들고올때 T 가 제일 뒷 낱말 일때
    }

    /// <summary>
    /// Owner of a list, resolved by SetData to a Body, Assembly or World whose Index matches, with
    /// the matching index copied into the field of the same name.
    /// </summary>
    public class ListOwnerU
    {
        public TalvaTia.Parasolid.Topology.Body pBody;
        public TalvaTia.Parasolid.Topology.Assembly pAssembly;
        public TalvaTia.Parasolid.Topology.World pWorld;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough ListOwner");
        }
        public ListOwnerU SetData(DataList dList, int no)
        {
            int count = 0;
            object obj;
            Type type;
            // Stops at the first Body, Assembly or World whose Index equals no, so if two of them
            // share that index, whichever comes first in dList wins. With no match, all references
            // stay null and the index fields stay 0.
            foreach(object i in dList) {
                obj = i;
                type = obj.GetType();
                if (type.ToString() == "TalvaTia.Parasolid.Topology.Body")
                {
                    TalvaTia.Parasolid.Topology.Body b = (TalvaTia.Parasolid.Topology.Body)obj;
                    if (b.Index == no)
                    {
                        this.Body = no;
                        this.pBody = b;
                        count++;
                    }
                }
                if (type.ToString() == "TalvaTia.Parasolid.Topology.Assembly")
                {
                    TalvaTia.Parasolid.Topology.Assembly a = (TalvaTia.Parasolid.Topology.Assembly)obj;
                    if (a.Index == no)
                    {
                        this.Assembly = no;
                        this.pAssembly = a;
                        count++;
                    }
                }
                if (type.ToString() == "TalvaTia.Parasolid.Topology.World")
                {
                    TalvaTia.Parasolid.Topology.World w = (TalvaTia.Parasolid.Topology.World)obj;
                    if (w.Index == no)
                    {
                        this.World = no;
                        this.pWorld = w;
                        count++;
                    }
                }
                if (count > 0)
                {
                    break;
                }
            }
            // Returns itself so the caller can create, fill and assign the owner in one
            // expression.
            return this;
        }

        public int Index = 0;   //index 값
        public int Body = 0;      //멤버 pBody에 대한 인덱스
        public int Assembly = 0;      //멤버 pAssembly에 대한 인덱스
        public int World = 0;      //멤버 pWorld에 대한 인덱스
    }
    /// <summary>
    /// LisPointer is 4, the same value that List.ListTp takes by default.
    /// </summary>
    public class LisType
    {

        public const int LisPointer = 4;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough LisType");
        }
        public int Index = 0;
    }

    /// <summary>
    /// Group membership record chained by NextMember and PrevMember. Set(string) uses token
    /// positions 2 to 9 like Group, with the last two tokens read as member links instead of Type
    /// and FirstMember.
    /// </summary>
    public class MemberOfGroup
    {
        public Group pOwningGroup;
        public GroupMember pOwner;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pNext;
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pPrev;
        public MemberOfGroup pNextMember;
        public MemberOfGroup pPrevmember;
        public void Set(string str)
        {
            string[] tokens = str.Split(',');
            Index = ClsValue.StrToInt(tokens[2]);
            Id = ClsValue.StrToInt(tokens[3]);
            AtGroup = ClsValue.StrToInt(tokens[4]);
            Owner = ClsValue.StrToInt(tokens[5]);
            Next = ClsValue.StrToInt(tokens[6]);
            Prev = ClsValue.StrToInt(tokens[7]);
            NextMember = ClsValue.StrToInt(tokens[8]);
            PrevMember = ClsValue.StrToInt(tokens[9]);
        }
        public int Index = 0;           //index 값
        public int Id = 0;
        public int AtGroup = 0;      //멤버 pAttribGroup
        public int Owner = 0;        //멤버 pGroupMember Index;
        public int Next = 0;         //멤버 pAttribGroup
        public int Prev = 0;         //멤버 pAttribGroup 
        public int NextMember = 0;   //멤버 pMemberOfGroup
        public int PrevMember = 0;   //멤버 pMemberOfGroup
    }



}
