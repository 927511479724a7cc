using System.Windows.Forms;

namespace PrjStudent.ctl
{
    public class TextBoxEx : TextBox
    {
    }
}
