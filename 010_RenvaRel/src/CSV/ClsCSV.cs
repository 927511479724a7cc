namespace RenvaRel.CSV
{
    /// <summary>
    /// The CSV splitter of TalvaTia under the name this library uses.
    /// </summary>
    public class ClsCSV : TalvaTia.CSV.ClsCSV
    {
    }
}
