/*
 * Progress dialog; its constructor only builds the designer-defined controls.
 */
using System.Windows.Forms;

namespace StaffEldeniaToDotNetConvert
{
    public partial class FrmProgress : Form
    {
        public FrmProgress()
        {
            InitializeComponent();
        }
    }
}
