/*
 * Writes the form's name and each binding source's position as current/total to the debug output;
 * a source on its first of 5 rows prints 1/5.
 */
using System.Linq;
using System.Windows.Forms;

namespace PrjStaff2.Debug
{
    /// <summary>
    /// デバッグ用：フォームのバインディングソースの状態を出力する
    /// </summary>
    static class Form_Status
    {
        public static void Row_Status_Update(Form form, params BindingSource[] bindingSources)
        {
            System.Diagnostics.Debug.WriteLine(form.Name + ": " + string.Join(", ", bindingSources.Select(b => $"{b.Position + 1}/{b.Count}")));
        }
    }
}
