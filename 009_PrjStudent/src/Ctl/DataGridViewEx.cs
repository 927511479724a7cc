namespace PrjStudent.Ctl
{
    internal class DataGridViewEx : Converter.Ctl.DataGridViewEx
    {
        /// <summary>
        /// Mono commits neither the cell nor the row being edited when the grid loses the focus (to a
        /// button that saves), as Windows does through validation; they are committed here once the row
        /// is valid, and an untouched new row is dropped.
        /// </summary>
        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            base.OnValidating(e);
            if (!e.Cancel)
            {
                EndEditRow();
            }
        }
    }
}
