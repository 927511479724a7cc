namespace TalvaTia.Licence.QsJBAMic
{
    /// <summary>Licence state of QsJBAMic (see ClsRegistry).</summary>
    public class ClsQsJba : ClsRegistry
    {
        public ClsQsJba() : base("QsJBAMic")
        {
        }
    }
}
