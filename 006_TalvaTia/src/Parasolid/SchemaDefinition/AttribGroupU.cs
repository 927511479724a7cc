/*
 * Wraps a reference that can be an attribute, a group or a group member, and copies that object's
 * Index beside it. The object-typed Set hands off to the typed overloads by exact runtime type
 * name. Each typed Set overwrites Index and its own pointer and leaves the other two pointers as
 * they were.
 */
using System;

namespace TalvaTia.Parasolid.SchemaDefinition
{
    public class AttribGroupU
    {
        public int Index = 0;

        public TalvaTia.Parasolid.AssociatedData.AttributePs pAttribute;
        public TalvaTia.Parasolid.AssociatedData.Group pGroup;
        public TalvaTia.Parasolid.AssociatedData.MemberOfGroup pMemberOfGroup;

        #region methods
        public void Set(object obj)
        {
            // Matching uses the full type-name string, so a subclass or any other type changes
            // nothing. A null obj throws as soon as GetType is called.
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.AssociatedData.AttributePs") Set((TalvaTia.Parasolid.AssociatedData.AttributePs)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.AssociatedData.Group") Set((TalvaTia.Parasolid.AssociatedData.Group)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.AssociatedData.MemberOfGroup") Set((TalvaTia.Parasolid.AssociatedData.MemberOfGroup)obj);
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.AttributePs obj)
        {
            Index = obj.Index;
            pAttribute = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.Group obj)
        {
            Index = obj.Index;
            pGroup = obj;
        }
        public void Set(TalvaTia.Parasolid.AssociatedData.MemberOfGroup obj)
        {
            Index = obj.Index;
            pMemberOfGroup = obj;
        }
        #endregion
    }
}
