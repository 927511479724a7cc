// Stand-in for the Windows OLE DB Data Link dialog (COM library MSDASC). OLE DB and its dialog
// exist only on Windows: PromptNew tells so and answers as a cancelled dialog does (Nothing).
using System.Windows.Forms;

namespace MSDASC
{
    public class DataLinks
    {
        public object PromptNew()
        {
            MessageBox.Show("OLE DB の接続設定画面はこの環境では使えません。接続文字列を直接入力してください。", "確認");
            return null;
        }
    }
}
