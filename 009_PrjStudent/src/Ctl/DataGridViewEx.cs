namespace PrjStudent.Ctl
{
    internal class DataGridViewEx : Converter.Ctl.DataGridViewEx
    {
        /// <summary>
        /// Mono commits neither the cell nor the row being edited when the grid loses the focus (to a
        /// button that saves), as Windows does through validation; they are committed here.
        /// </summary>
        protected override void OnLeave(System.EventArgs e)
        {
            EndEdit();
            if (DataSource != null && BindingContext != null)
            {
                BindingContext[DataSource, DataMember].EndCurrentEdit();
            }
            base.OnLeave(e);
        }
    }
}
