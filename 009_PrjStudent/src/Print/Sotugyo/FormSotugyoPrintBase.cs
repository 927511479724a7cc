/*
 * Shared form for graduation lists. The user picks a graduation date, and for 定時制 or 通信制 also a 前期
 * or 後期 term; SelectStudents reads top-grade students whose ZaigakuCD is 在学, and PrintStart
 * previews them with the subclass's ReportNo. Subclasses change only the title, ReportNo,
 * UsesSyosyoNo and the count box. The date picker is prefilled from global month and day settings
 * and is refilled when the term changes.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStudent.Print.Sotugyo
{
    /// <summary>
    /// 卒業関係の一覧印刷（授与台帳・読み上げ名簿・卒業生名簿）の共通画面：卒業年月日と、
    /// 定時制・通信制では前期／後期を選び、最高学年の在学生を印刷する。
    /// </summary>
    public class FormSotugyoPrintBase : Form
    {
        protected readonly DateTimePicker dtpSotugyo = new DateTimePicker { Location = new Point(140, 20), Width = 160 };
        protected readonly RadioButton rbZenki = new RadioButton { Text = "前期", Location = new Point(140, 56), Width = 70 };
        protected readonly RadioButton rbKouki = new RadioButton { Text = "後期", Location = new Point(220, 56), Width = 70 };
        /// <summary>
        /// Hidden here and shown by FormS040JyuyoDaicyoPrint, yet PrintStart sends its text as
        /// SotugyoKaisu for every report.
        /// </summary>
        protected readonly TextBox txtKaisu = new TextBox { Location = new Point(140, 90), Width = 60, Visible = false };
        protected readonly Button btnKensaku = new Button { Text = "印刷", Location = new Point(140, 140), Size = new Size(100, 32) };
        protected readonly Button btnEnd = new Button { Text = "戻る", Location = new Point(250, 140), Size = new Size(100, 32) };

        public FormSotugyoPrintBase()
        {
            ClientSize = new Size(420, 200);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(new Label { Text = "卒業年月日", Location = new Point(20, 24) });
            Controls.AddRange(new Control[] { dtpSotugyo, rbZenki, rbKouki, txtKaisu, btnKensaku, btnEnd });
            btnKensaku.Click += (s, e) => PrintStart();
            btnEnd.Click += (s, e) => Close();
            Load += FormSotugyoPrintBase_Load;
        }

        /// <summary>
        /// True for 定時制 and 通信制; it also decides whether the SotugyouKubunCD filter is applied.
        /// </summary>
        protected bool IsZenkiKouki => ClsGlobalVar._course == "定時制" || ClsGlobalVar._course == "通信制";

        private void FormSotugyoPrintBase_Load(object sender, EventArgs e)
        {
            rbZenki.Visible = rbKouki.Visible = IsZenkiKouki;
            if (IsZenkiKouki)
            {
                ClsPrintGlobal.SotugyouKubun_Set(rbZenki, rbKouki, UsesSyosyoNo);
            }
            // Subscribed after the initial selection, so only later changes cause a refill; one
            // handler covers both radios because toggling either one changes rbZenki.
            rbZenki.CheckedChanged += (s, ev) => SetSotugyoDay();
            SetSotugyoDay();
        }

        /// <summary>
        /// 管理情報の卒業月日（後期なら後期の月日）で、今年度の卒業年月日を初期表示する
        /// </summary>
        private void SetSotugyoDay()
        {
            // The 後期 date is used only when 後期 is ticked and its month is set; otherwise the 前期
            // date is used.
            bool kouki = IsZenkiKouki && rbKouki.Checked && ClsGlobalVar._sotuMonth_Kouki > 0;
            int month = (int)(kouki ? ClsGlobalVar._sotuMonth_Kouki : ClsGlobalVar._sotuMonth_Zenki);
            int day = (int)(kouki ? ClsGlobalVar._sotuDay_Kouki : ClsGlobalVar._sotuDay_Zenki);
            // Invalid settings leave the picker at its current value.
            if (month < 1 || month > 12 || day < 1)
            {
                return;
            }
            // The year starts in April: in February of year Y, nendo is Y-1, so a March graduation
            // falls in Y and a September one falls in Y-1.
            int nendo = DateTime.Today.Month < 4 ? DateTime.Today.Year - 1 : DateTime.Today.Year;
            int year = month < 4 ? nendo + 1 : nendo;
            // The day is clamped to the month's length, so day 31 in February becomes 28 or 29.
            dtpSotugyo.Value = new DateTime(year, month, Math.Min(day, DateTime.DaysInMonth(year, month)));
        }

        /// <summary>
        /// 証書番号の付いた生徒だけを対象にするか
        /// </summary>
        protected virtual bool UsesSyosyoNo => true;

        /// <summary>
        /// 対象の生徒：最高学年の在学生（前期／後期の区分、証書番号の有無で絞る）
        /// </summary>
        public DataTable SelectStudents()
        {
            string sql = "select * from SeitoDaicyo where ZaigakuCD = '在学' and Gakunen = @Gakunen";
            if (IsZenkiKouki)
            {
                sql += " and SotugyouKubunCD = @SotugyouKubunCD";
            }
            if (UsesSyosyoNo)
            {
                // With certificate numbers, only students numbered above 0 are read, in number
                // order; otherwise the shared sort clause orders all of them.
                sql += " and SyosyoNo > 0 order by SyosyoNo";
            }
            else
            {
                sql += ClsGlobalVar._sortSqlKey;
            }
            DataTable table = DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳, sql, new System.Data.SQLite.SQLiteParameter("@Gakunen", ClsGlobalVar._maxGakunen.ToString()),
                new System.Data.SQLite.SQLiteParameter("@SotugyouKubunCD", rbKouki.Checked ? "2" : "1"));
            table.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
            foreach (DataRow row in table.Rows)
            {
                // Unparsable birthdays leave the cast column as DBNull.
                if (DateTime.TryParse(row["SeirekiBirthDay"].ToString(), out DateTime birthday))
                {
                    row["SeirekiBirthDayCast"] = birthday;
                }
            }
            return table;
        }

        public void PrintStart()
        {
            DataTable table = SelectStudents();
            // Stops before building print data or hiding the form when no student matches.
            if (table.Rows.Count == 0)
            {
                MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            ClsPrintData printData = new ClsPrintData
            {
                ReportNo = ReportNo,
                Katei = ClsGlobalVar._course,
                SotugyoYMD = dtpSotugyo.Value.ToString("yyyy/MM/dd"),
                SotugyoKaisu = txtKaisu.Text,
                Nendo = Lib.ClsUtility.GetNendoFirstDay(dtpSotugyo.Value.ToString("yyyy/MM/dd")),
                Ninzu = table.Rows.Count,
                G_name = ClsGlobalVar._schoolName,
            };
            // The form is hidden during the modal preview and closed after it returns.
            Hide();
            ClsPreview.Show(new ClsReportFactory().CreateReportInstance(ReportNo), printData, table);
            Close();
        }

        /// <summary>
        /// The base value is 0; subclasses override it to pick their report.
        /// </summary>
        protected virtual long ReportNo => 0;
    }

    /// <summary>
    /// 卒業証書授与台帳（帳票 2431）
    /// </summary>
    public class FormS040JyuyoDaicyoPrint : FormSotugyoPrintBase
    {
        public FormS040JyuyoDaicyoPrint()
        {
            Text = "卒業証書授与台帳";
            txtKaisu.Visible = true;
            Controls.Add(new Label { Text = "卒業回数", Location = new Point(20, 94) });
        }

        protected override long ReportNo => 2431;
    }

    /// <summary>
    /// 卒業証書読み上げ名簿（帳票 2441）
    /// </summary>
    public class FormS050YomiagePrint : FormSotugyoPrintBase
    {
        public FormS050YomiagePrint()
        {
            Text = "卒業証書読み上げ名簿";
        }

        protected override long ReportNo => 2441;
    }

    /// <summary>
    /// 今年度卒業生名簿（帳票 2451）：証書番号の有無によらず最高学年の在学生
    /// </summary>
    public class FormS060SotugyoMeiboPrint : FormSotugyoPrintBase
    {
        public FormS060SotugyoMeiboPrint()
        {
            Text = "今年度卒業生名簿";
        }

        /// <summary>
        /// Lists every top-grade 在学 student regardless of SyosyoNo, ordered by the shared sort
        /// clause.
        /// </summary>
        protected override bool UsesSyosyoNo => false;

        protected override long ReportNo => 2451;
    }
}
