namespace PrjStudent.Ctl
{
    internal class DataGridViewEx : Converter.Ctl.DataGridViewEx
    {
        /// <summary>
        /// Mono commits neither the cell nor the row being edited when the grid loses the focus (to a
        /// button that saves), as Windows does through validation; they are committed here, and an
        /// untouched new row is dropped.
        /// </summary>
        protected override void OnLeave(System.EventArgs e)
        {
            EndEditRow();
            base.OnLeave(e);
        }
    }
}
