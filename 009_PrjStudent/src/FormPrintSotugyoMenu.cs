/*
 * Menu form for the graduation tasks. On load, the course value in ClsGlobalVar._course picks
 * which of two button panels is shown and how the shared print buttons are numbered. The same
 * value decides how a number typed into TbFunc and confirmed with Enter is routed. Each click or
 * typed number calls one Start method, which opens a task form modally and hides or covers the
 * menu while it is open. Afterwards the Start method restores the menu and calls SetFocus so the
 * next number can be typed; 9, by button or by key, disposes the menu.
 */
using System;
using System.Windows.Forms;
using PrjStudent.Ini;
using PrjStudent.Print.Sotugyo.TeijiTuusin;
using PrjStudent.Print.Sotugyo;

namespace PrjStudent
{
    /// <summary>
    /// 卒業関係メニュー
    /// <para>作成日：2014/12/02</para>
    /// </summary>
    /// <history>
    /// 2015/04/14 全課程対応に伴い遷移先を課程に合わせて変更
    /// 2015/05/14 仕様変更に伴い修正
    /// </history>
    public partial class FormPrintSotugyoMenu : Form
    {
         public ClsIniSettings _appSettings { get ; private set; }

        #region コンストラクタ
        /// <summary>
        /// 卒業関係メニュー
        /// 初期処理
        /// </summary>
        public FormPrintSotugyoMenu()
        {
            // InitializeComponent creates the controls and hooks the clicks, the TbFunc KeyPress
            // and Load; the course-dependent layout is left to the Load handler, so the designer
            // numbering is only the full-time default.
            InitializeComponent();
        }
        #endregion

        //***********************ボタン押した時の処理**********************

        #region ボタンで配丸▲

        /// <summary>
        /// 終了ボタンを押した時の処理
        /// 画面を閉じる
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnEnd_Click(System.Object sender, System.EventArgs e)
        {
            // Dispose closes and releases the menu; typing 9 in TbFunc takes the same path.
            this.Dispose();
        }

        /// <summary>
        /// 1:証書番号入力ボタンを押した時の処理
        /// </summary>
        private void btnC01_Syousyo_Click(object sender, EventArgs e)
        {
            // Full-time path for certificate numbers; panel2's button 3 goes to SyousyoNoEtc_Start
            // instead, so the two number-entry buttons open different forms.
            SyousyoNoStart();
        }

        /// <summary>
        /// 2:卒業予定生徒事前調査処理ボタンを押した時の処理
        /// </summary>
        private void btnC02_Jizen_Click(object sender, EventArgs e)
        {
            // The designer wires both panel1's button 2 and panel2's button 2 to this handler, so
            // the survey form opens the same way for every course.
            JizennSerchStart();
        }

        /// <summary>
        /// 3:卒業証書浄書用原稿ボタンを押した時の処理
        /// </summary>
        private void btnC03_Jyousyo_Click(object sender, EventArgs e)
        {
            JyousyoStart();
        }

        /// <summary>
        /// 4:卒業証書授与台帳ボタンを押した時の処理
        /// </summary>
        private void btnC04_Daicyo_Click(object sender, EventArgs e)
        {
            DaicyoStart();
        }

        /// <summary>
        /// 5：卒業証書読み上げ名簿ボタンを押した時の処理
        /// </summary>
        private void btnC05_Yomiage_Click(object sender, EventArgs e)
        {
            YomiageStart();
        }

        /// <summary>
        /// 6：卒業生名簿作成ボタンを押した時の処理
        /// </summary>
        private void btnC06_Meibo_Click(object sender, EventArgs e)
        {
            SotugyomeiboStart();
        }

        #endregion

        //***********************事項最初の処理**********************

        #region Form_Load:画面ロード図＠

        /// <summary>
        /// 卒業関係メニュー
        /// 画面ロード
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormPrintSotugyoMenu_Load(System.Object sender, System.EventArgs e)
        {

            // Both panels get Make_Shadows before Display hides one of them, so whichever panel
            // stays visible has already been processed.
            ClsFormCommon.Make_Shadows(panel1);
            ClsFormCommon.Make_Shadows(panel2);

            //遷移処理用のラベルを非表示にする
            Lbl00Kakushi.Text = "";

            //課程に合わせて表示を切り替える
            Display();

        }

        /// <summary>
        /// 課程に合わせて遷移先を変更する
        /// </summary>
        private void Display()
        {
 

            // The empty string is grouped with 全日制, so an unset course gives the full-time layout
            // without a warning.
            switch (ClsGlobalVar._course)
            {
                case "":
                case "全日制":
                    panel1.Visible = true;
                    panel2.Visible = false;

                    btnC03_Jyousyo.Text = "3：卒業証書浄書用原稿　　　";
                    btnC04_Daicyo.Text = "4：卒業証書授与台帳　　　　";
                    btnC05_Yomiage.Text = "5：卒業証書読み上げ名簿　";
                    btnC06_Meibo.Text = "6：今年度卒業生名簿　　　　";
                    break;

                case "定時制":
                case "通信制":
                    panel1.Visible = false;
                    panel2.Visible = true;

                    // panel2 holds three numbered buttons, so the four shared buttons shift up by
                    // one; for example under 通信制 the manuscript button reads 4, and
                    // TbFunc_KeyPress maps 4 to JyousyoStart to match.
                    btnC03_Jyousyo.Text = "4：卒業証書浄書用原稿　　　";
                    btnC04_Daicyo.Text = "5：卒業証書授与台帳　　　　";
                    btnC05_Yomiage.Text = "6：卒業証書読み上げ名簿　";
                    btnC06_Meibo.Text = "7：今年度卒業生名簿　　　　";
                    break;

                // Any other course value falls back to the full-time layout and shows the message,
                // but TbFunc_KeyPress has no branch for such a value, so typed numbers then do
                // nothing.
                default:
                    panel1.Visible = true;
                    panel2.Visible = false;

                    btnC03_Jyousyo.Text = "3：卒業証書浄書用原稿　　　";
                    btnC04_Daicyo.Text = "4：卒業証書授与台帳　　　　";
                    btnC05_Yomiage.Text = "5：卒業証書読み上げ名簿　";
                    btnC06_Meibo.Text = "6：今年度卒業生名簿　　　　";

                    MessageBox.Show("課程が正しく設定されていません。" + "\n\n"
                       + "基本情報の過程を確認してください。", "確認",
                       MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    break;
            }
        }
        #endregion

        //******************************************処理開始のプロシージャ******************************************

        #region  フォーカス移動▲
        /// <summary>
        /// テキストボックスにフォーカスを移動する
        /// </summary>
        private void SetFocus()
        {
            // Mono leaves this menu disabled after a screen that hid itself for its preview.
            Enabled = false;
            Enabled = true;

            //データを入れるテキストボックスに合わせる
            TbFunc.Focus();

            //テキストボックスをリセットする
            TbFunc.ResetText();
        }
        #endregion

        #region 証書番号入力▲

        /// <summary>
        /// 証書番号登録
        /// </summary>
        private void SyousyoNoStart()
        {

            // Instead of hiding the menu, the strip is docked to Fill so it spreads over the
            // client area while Form00ShoriSelect is open. This is the only start that passes the
            // menu as the dialog owner.
            Lbl00Kakushi.Dock = DockStyle.Fill;
            Form00ShoriSelect frm = new Form00ShoriSelect();
            frm.ShowDialog(this);
            this.Show();
            Lbl00Kakushi.Dock = DockStyle.None;
            // Mono's Dock setter puts the strip's bounds back without resizing its window, which
            // would go on covering the menu: a changed height makes the window follow.
            Lbl00Kakushi.Height = 0;
            Lbl00Kakushi.Height = 5;

            //フォーカスを移動する
            SetFocus();

        }
        #endregion

        #region 卒業生徒事前調査仕様▲
        /// <summary>
        /// 卒業予定生徒事前調査
        /// </summary>
        private void JizennSerchStart()
        {
            // Hide before ShowDialog and Show after it keep only the task form on screen. Dispose
            // is called explicitly because a form shown with ShowDialog is not disposed when it
            // closes.
            this.Hide();
            FormS020JizenChkPrint frm = new FormS020JizenChkPrint();
            frm.ShowDialog();
            frm.Dispose();
            this.Show();

            //フォーカスを移動する
            SetFocus();
        }
        #endregion

        #region 卒業証書浄書用原稿
        /// <summary>
        /// 卒業証書浄書用原稿の印刷画面を開く
        /// </summary>
        private void JyousyoStart()
        {
            // Same hide, modal show, dispose and show sequence as JizennSerchStart, ending in
            // SetFocus so the next typed number can be entered.
            this.Hide();
            FormS030JyousyoPrint frm = new FormS030JyousyoPrint();
            frm.ShowDialog();
            frm.Dispose();
            this.Show();

            //フォーカスを移動する
            SetFocus();
        }
        #endregion

        #region 卒業証書授与台帳の印刷
        /// <summary>
        /// 卒業証書授与台帳を印刷する
        /// </summary>
        private void DaicyoStart()
        {
            // Same sequence as JyousyoStart, opening the award ledger form.
            this.Hide();
            FormS040JyuyoDaicyoPrint frm = new FormS040JyuyoDaicyoPrint();
            frm.ShowDialog();
            frm.Dispose();
            this.Show();

            //フォーカスを移動する
            SetFocus();
        }
        #endregion

        #region 卒業証書読み上げ名簿の印刷処理
        /// <summary>
        /// 卒業証書読み上げ名簿を印刷する
        /// </summary>
        private void YomiageStart()
        {
            // Same sequence as JyousyoStart, opening the reading list form.
            this.Hide();
            FormS050YomiagePrint frm = new FormS050YomiagePrint();
            frm.ShowDialog();
            frm.Dispose();
            this.Show();

            //フォーカスを移動する
            SetFocus();
        }
        #endregion

        #region 卒業生名簿作成の印刷処理
        /// <summary>
        /// 卒業生名簿を印刷する
        /// </summary>
        private void SotugyomeiboStart()
        {
            // The menu is covered rather than hidden: the strip starting at y 20 grows to 600
            // pixels, reaching past the 613-pixel client height, and drops back to 5 once the
            // dialog returns.
            Lbl00Kakushi.Height = 600;
            FormS060SotugyoMeiboPrint frm = new FormS060SotugyoMeiboPrint();
            frm.ShowDialog();
            frm.Dispose();
            Lbl00Kakushi.Height = 5;

            //フォーカスを移動する
            SetFocus();
        }
        #endregion

        #region 卒業生徒の 卒業区分設定(前期or後期)の処理開始▲

        /// <summary>
        /// 定時制の通信制で使用する
        /// 卒業予定生徒に対して、卒業区分を設定する（前期/後期）
        /// 前期、後期どちらにも属さない場合は卒業区分になし（null）
        /// </summary>
        private void SotugyoKubunStart()
        {
            // Reached only from panel2's button 1 or a typed 1 under 定時制 or 通信制. Here the menu is
            // shown again before the form is disposed, the reverse of the print starts.
            FormSotugyouKubun_Input frm = new FormSotugyouKubun_Input();

            this.Hide();
            frm.ShowDialog();
            this.Show();

            frm.Dispose();

            //非表示ラベルの高さを直す
            Lbl00Kakushi.Height = 5;

            //フォーカスを移動する
            SetFocus();
        }

        /// <summary>
        /// 卒業生徒のデータを 証書番号順にソートして原紙を作成する
        /// </summary>
        private void SyousyoNoEtc_Start()
        {
            // Certificate numbers for 定時制 and 通信制 go through FormSyousyoNoInput, not the
            // Form00ShoriSelect used by the full-time path.
            FormSyousyoNoInput frm = new FormSyousyoNoInput();
            this.Hide();
            frm.ShowDialog();
            this.Show();
            frm.Dispose();

            //非表示ラベルの高さを直す
            Lbl00Kakushi.Height = 5;

            //フォーカスを移動する
            SetFocus();
        }

        #endregion

        /// <summary>
        /// Reacts only to Enter ('\r'); other keys reach the text box unchanged. The trimmed text
        /// is routed by course. For example, ' 3 ' becomes '3' and opens JyousyoStart under 全日制,
        /// but SyousyoNoEtc_Start under 定時制.
        /// </summary>
        private void TbFunc_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                //スペースを除去
                string strText = this.TbFunc.Text.Trim();

                // The outer switch has no default, so with a course outside the four listed values
                // Enter neither opens a form nor clears the box.
                switch (ClsGlobalVar._course)
                {
                    case "":
                    case "全日制":
                        switch (strText)
                        {
                            case "1":
                                //1:証書番号入力  
                                SyousyoNoStart();
                                // Setting Handled stops the text box from processing the Enter
                                // character itself after the task form has returned.
                                e.Handled = true;
                                break;

                            case "2":
                                //2:卒業予定生徒の事前調査  
                                JizennSerchStart();
                                e.Handled = true;
                                break;

                            case "3":
                                //3:卒業証書浄書用原紙
                                JyousyoStart();
                                e.Handled = true;
                                break;

                            case "4":
                                //4:卒業証書授与台帳
                                DaicyoStart();
                                e.Handled = true;
                                break;

                            case "5":
                                //5:卒業証書読み上げ名簿
                                YomiageStart();
                                e.Handled = true;
                                break;

                            case "6":
                                //6:今年度卒業生名簿
                                SotugyomeiboStart();
                                e.Handled = true;
                                break;

                            // 9 disposes the menu directly, so SetFocus is not called and Handled
                            // is left unset.
                            case "9":
                                //9:戻る
                                this.Dispose();
                                break;

                            // Unrecognised text, including an empty box, only goes through
                            // SetFocus, which clears TbFunc and puts the caret back.
                            default:
                                SetFocus();
                                break;
                        }
                        break;

                    case "定時制":
                    case "通信制":
                        switch (strText)
                        {
                            case "1":
                                //1：卒業区分（前期・後期）入力
                                SotugyoKubunStart();
                                e.Handled = true;
                                break;

                            case "2":
                                //2:卒業予定生徒の事前調査  
                                JizennSerchStart();
                                e.Handled = true;
                                break;

                            case "3":
                                //3：証書番号入力
                                SyousyoNoEtc_Start();
                                e.Handled = true;
                                break;

                            case "4":
                                //4:卒業証書浄書用原紙
                                JyousyoStart();
                                e.Handled = true;
                                break;

                            case "5":
                                //5:卒業証書授与台帳
                                DaicyoStart();
                                e.Handled = true;
                                break;

                            case "6":
                                //6:卒業証書読み上げ名簿
                                YomiageStart();
                                e.Handled = true;
                                break;

                            case "7":
                                //7:今年度卒業生名簿
                                SotugyomeiboStart();
                                e.Handled = true;
                                break;

                            case "9":
                                //9:戻る
                                this.Dispose();
                                break;

                            // Same fallback as the full-time branch: an unknown number, such as 8,
                            // simply clears the box.
                            default:
                                SetFocus();
                                break;
                        }
                        break;
                }
            }
        }

        // 卒業区分設定処理
        private void btnC01_Sotugyoukubun_Click(object sender, EventArgs e)
        {
            // This button sits in panel2, which Display makes visible only for 定時制 and 通信制.
            SotugyoKubunStart();
        }

        // 証書番号設定処理
        private void btnC03_Syousyo_Click(object sender, EventArgs e)
        {
            // Reaches the same form as a typed 3 under 定時制 or 通信制.
            SyousyoNoEtc_Start();
        }

        private void panel1_Paint(object sender, PaintEventArgs e)
        {
        }
    }
}
