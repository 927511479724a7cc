namespace PrjDoc.Common
{
    /// <summary>
    /// コンボボックスの項目 (bound through ValueMember "Value" and DisplayMember "Display").
    /// </summary>
    public class CommonComboBoxItem
    {
        public string Value { get; set; }
        public string Display { get; set; }
        public int SortKeyNum { get; set; }
    }
}
