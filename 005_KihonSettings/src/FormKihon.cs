using System;
using System.Windows.Forms;
using Converter.Ini;

namespace KihonSettings
{
    /// <summary>
    /// 基本情報の表示と登録。一件目のレコードを表示し、登録ボタンで更新（レコードが無ければ追加）する。
    /// </summary>
    public partial class FormKihon : Form
    {
        private readonly ClsIniSettings _appSettings;
        private double _keyno;

        public FormKihon(ClsIniSettings appSettings)
        {
            InitializeComponent();
            _appSettings = appSettings;
        }

        private void FormKihon_Load(object sender, EventArgs e)
        {
            ShowData();
        }

        //一件目のレコードを画面に表示する
        private void ShowData()
        {
            ClsKihonData data = new ClsKihon(_appSettings).GetData();
            if (data == null) return;
            _keyno = data.Keyno;
            string[] values = { data.Schoolname, data.Abbreviation, data.Headmastername, data.Pursername, data.Schoolno,
                data.Course, data.Postno, data.Address, data.Tel, data.Fax, data.Email };
            for (int i = 0; i < values.Length; i++) textBoxes[i].Text = values[i];
        }

        internal void CmdEnter_Click(object sender, EventArgs e)
        {
            ClsKihonData data = new ClsKihonData(_keyno, textBoxes[0].Text, textBoxes[1].Text, textBoxes[2].Text, textBoxes[3].Text,
                textBoxes[4].Text, textBoxes[5].Text, textBoxes[6].Text, textBoxes[7].Text, textBoxes[8].Text, textBoxes[9].Text, textBoxes[10].Text);
            ClsKihon kihon = new ClsKihon(_appSettings);
            bool result = _keyno > 0 ? kihon.UpdateDB(data) : kihon.InsertDB(data);
            lblMsg.Text = result ? "登録しました。" : "登録できませんでした。";
            if (result) ShowData();
        }

        private void CmdClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
