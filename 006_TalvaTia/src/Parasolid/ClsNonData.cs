/*
 * Holds one public integer index, which starts at zero.
 */
namespace TalvaTia.Parasolid
{
    using System;

    public class ClsNonData
    {
        public int Index = 0;
    }
}
