/*
 * Selection form whose rows start unticked. For each ticked student it copies the row's fields
 * into the shared print data and opens a modal check form chosen by the program name, one student
 * after another.
 */
using System.Data;
using PrjStudent.Print.Sotugyosei;

namespace PrjStudent.Print
{
    /// <summary>
    /// 生徒選択：検索で複数の生徒が見つかった時に、印刷する生徒を選び、一人ずつ確認画面を開く
    /// （Tugaku・Zaigaku：FormZ000StCheck、Sotugyo：FormZ071StCheck、
    /// Sotugyo2：卒業生の証明書 FormSg034Check、英文は FormSg041Check）
    /// </summary>
    public class FormZ001StSelect : FormCheckList
    {
        public FormZ001StSelect(string pName) : base(pName)
        {
            Text = "生徒選択";
        }

        protected override bool CheckAll => false;

        protected override void Print(DataTable table)
        {
            foreach (DataRow row in table.Rows)
            {
                // The same _printData object is reused for every row, so Katei and G_gakka keep an
                // earlier student's values when their columns are missing.
                _printData.StudentCD = row["生徒コード"].ToString();
                _printData.Gakunen = row["学年"].ToString();
                _printData.Gakka = row["学科"].ToString();
                _printData.Birthday = row["誕生日"].ToString();
                _printData.Name = row["名前"].ToString();
                if (table.Columns.Contains("課程"))
                {
                    _printData.Katei = row["課程"].ToString();
                }
                if (table.Columns.Contains("英字学科"))
                {
                    _printData.G_gakka = row["英字学科"].ToString();
                }
                // ShowDialog blocks, so each student's check form closes before the next row is
                // handled.
                switch (_PrPgName)
                {
                    case "Sotugyo":
                        new FormZ071StCheck(_PrPgName) { _printData = _printData }.ShowDialog();
                        break;
                    case "Sotugyo2":
                        if (_printData.ReportNo == 31)
                        {
                            new FormSg034Check(_PrPgName) { _printData = _printData }.ShowDialog();
                        }
                        else
                        {
                            new FormSg041Check(_PrPgName) { _printData = _printData }.ShowDialog();
                        }
                        break;
                    // Any program name other than Sotugyo and Sotugyo2, including the empty
                    // default, opens FormZ000StCheck.
                    default:
                        new FormZ000StCheck(_PrPgName) { _printData = _printData }.ShowDialog();
                        break;
                }
            }
        }
    }
}
