namespace TalvaTia.Licence.Keyence.KikiKanri
{
    /// <summary>Licence state of KikiKanri (see ClsRegistry).</summary>
    public class ClsKeyenceKikikanri : ClsRegistry
    {
        public ClsKeyenceKikikanri() : base("KikiKanri")
        {
        }
    }
}
