/*
 * Holds ClsZipCode postal records parsed from text lines and finds them by code prefix. Load reads
 * lines through ClsSystem.GetStringData, and Set appends one record per line without clearing, so
 * Init must run first to replace the list. GetCodeSrch returns a new list holding the same record
 * objects whose strCode2 starts with the search string.
 */
using System.Collections;

using TalvaTia.SYS;

namespace RenvaRel.ZipCode
{
    public class ClsZipCodeList : ArrayList
    {
        public void Init()
        {
            Clear();
        }
        public void Set( ArrayList strList )
        {
            foreach( string str in strList )
            {
                ClsZipCode obj = new ClsZipCode();
                obj.Set( str );
                Add( obj );
            }
        }
        public void Load( string strFlnm )
        {
            ArrayList strList = ClsSystem.GetStringData( 0, strFlnm );
            Set( strList );
        }
        public ClsZipCodeList GetCodeSrch( string strC )
        {
            ClsZipCodeList wList = new ClsZipCodeList();
            foreach( ClsZipCode obj in this )
            {
                if( obj.ChkCode( strC ) )
                {
                    wList.Add( obj );
                }
            }
            return wList;
        }
    }
}
