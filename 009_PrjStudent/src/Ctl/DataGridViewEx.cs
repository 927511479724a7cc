namespace PrjStudent.Ctl
{
    internal class DataGridViewEx : Converter.Ctl.DataGridViewEx
    {
    }
}
