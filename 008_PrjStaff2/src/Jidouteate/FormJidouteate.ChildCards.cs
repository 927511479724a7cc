/*
 * Shows the child rows of the selected staff row as up to five cards. Each card is a panel with
 * labels, twelve numbered text boxes and three total labels. Set_Controls builds the lookup tables
 * that every other method here indexes, so it must run first. When the staff binding source moves,
 * the position handler copies the current row's related child rows into ChildRows with keys 0, 1,
 * 2 and so on. It passes them to Set_SubRows starting at key 0, and that method fills one card per
 * row. The handler also shows how many dataTable rows share the staff ID for Year + 1, and it
 * sizes the vertical scrollbar to the rows that do not fit on the five cards.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace PrjStaff2.Jidouteate
{
    public partial class FormJidouteate : Form
    {
        /// <summary>
        /// Fills panels, the per-column lists, ControlsDic and ControlsIndexDic. ControlsDic finds
        /// a control by (card slot, field key), where the field key is No, Name, Birthday, Nenrei,
        /// Zaigaku, Zokugara, "1" to "12", Total_6, Total_10 or Total_2. ControlsIndexDic maps each
        /// of the 60 text boxes back to its column number 1 to 12, so code holding only a box can
        /// get its column without parsing its name. Set_SubRows and the position handler use panels
        /// and ControlsDic directly, so they would fail on a null field or a missing key if this
        /// had not run.
        /// </summary>
        private void Set_Controls()
        {
            // Slot keys 0 to 4 are also the first part of each ControlsDic key and the values of
            // the num counter in Set_SubRows, and panels.Count (five) caps how many child rows are
            // shown at once.
            panels = new Dictionary<int, Panel>
            {
                {0,panel1},
                {1,panel2},
                {2,panel3},
                {3,panel4},
                {4,panel5}
            };

            // Each of these lists holds one field across the five cards in slot order, so list[i]
            // sits on panels[i]; a control whose name ends in _1 belongs to slot 0, and one ending
            // in _5 to slot 4.
            lb_No = new List<Label>()
            {
                lb_No_1,
                lb_No_2,
                lb_No_3,
                lb_No_4,
                lb_No_5
            };

            lb_Name = new List<Label>()
            {
                lb_Name_1,
                lb_Name_2,
                lb_Name_3,
                lb_Name_4,
                lb_Name_5
            };

            lb_Birthday = new List<Label>()
            {
                lb_Birthday_1,
                lb_Birthday_2,
                lb_Birthday_3,
                lb_Birthday_4,
                lb_Birthday_5
            };

            lb_Nenrei = new List<Label>()
            {
                lb_Nenrei_1,
                lb_Nenrei_2,
                lb_Nenrei_3,
                lb_Nenrei_4,
                lb_Nenrei_5
            };

            lb_Zaigaku = new List<Label>()
            {
                lb_Zaigaku_1,
                lb_Zaigaku_2,
                lb_Zaigaku_3,
                lb_Zaigaku_4,
                lb_Zaigaku_5
            };
            lb_Zokugara = new List<Label>()
            {
                lb_Zokugara_1,
                lb_Zokugara_2,
                lb_Zokugara_3,
                lb_Zokugara_4,
                lb_Zokugara_5
            };
            // tb_1 to tb_12 are the twelve numbered text-box columns; tb_n_k is column n on card
            // k, which is slot k - 1 and matches the (k - 1, "n") key in ControlsDic.
            tb_1 = new List<TextBox>()
            {
                tb_1_1,
                tb_1_2,
                tb_1_3,
                tb_1_4,
                tb_1_5
            };
            tb_2 = new List<TextBox>()
            {
                tb_2_1,
                tb_2_2,
                tb_2_3,
                tb_2_4,
                tb_2_5
            };
            tb_3 = new List<TextBox>()
            {
                tb_3_1,
                tb_3_2,
                tb_3_3,
                tb_3_4,
                tb_3_5
            };
            tb_4 = new List<TextBox>()
            {
                tb_4_1,
                tb_4_2,
                tb_4_3,
                tb_4_4,
                tb_4_5
            };
            tb_5 = new List<TextBox>()
            {
                tb_5_1,
                tb_5_2,
                tb_5_3,
                tb_5_4,
                tb_5_5
            };
            tb_6 = new List<TextBox>()
            {
                tb_6_1,
                tb_6_2,
                tb_6_3,
                tb_6_4,
                tb_6_5
            };
            tb_7 = new List<TextBox>()
            {
                tb_7_1,
                tb_7_2,
                tb_7_3,
                tb_7_4,
                tb_7_5
            };
            tb_8 = new List<TextBox>()
            {
                tb_8_1,
                tb_8_2,
                tb_8_3,
                tb_8_4,
                tb_8_5
            };
            tb_9 = new List<TextBox>()
            {
                tb_9_1,
                tb_9_2,
                tb_9_3,
                tb_9_4,
                tb_9_5
            };
            tb_10 = new List<TextBox>()
            {
                tb_10_1,
                tb_10_2,
                tb_10_3,
                tb_10_4,
                tb_10_5
            };
            tb_11 = new List<TextBox>()
            {
                tb_11_1,
                tb_11_2,
                tb_11_3,
                tb_11_4,
                tb_11_5
            };
            tb_12 = new List<TextBox>()
            {
                tb_12_1,
                tb_12_2,
                tb_12_3,
                tb_12_4,
                tb_12_5
            };
            // The three total-label columns are filled in Set_SubRows from the Total6, Total10 and
            // Total2 fields of each child row.
            lb_Total_6 = new List<Label>()
            {
                lb_Total6_1,
                lb_Total6_2,
                lb_Total6_3,
                lb_Total6_4,
                lb_Total6_5
            };
            lb_Total_10 = new List<Label>()
            {
                lb_Total10_1,
                lb_Total10_2,
                lb_Total10_3,
                lb_Total10_4,
                lb_Total10_5
            };
            lb_Total_2 = new List<Label>()
            {
                lb_Total2_1,
                lb_Total2_2,
                lb_Total2_3,
                lb_Total2_4,
                lb_Total2_5
            };


            // 各パネル毎ににコントロールをバインドしておく※ 0,1,2,…のパネル
            ControlsDic = new Dictionary<(int, string), Control>
            {

                {(0,"No"),lb_No_1},
                {(0,"Name"),lb_Name_1},
                {(0,"Birthday"),lb_Birthday_1},
                {(0,"Nenrei"),lb_Nenrei_1},
                {(0,"Zaigaku"),lb_Zaigaku_1},
                {(0,"Zokugara"),lb_Zokugara_1},
                {(0,"1"),tb_1_1},
                {(0,"2"),tb_2_1},
                {(0,"3"),tb_3_1},
                {(0,"4"),tb_4_1},
                {(0,"5"),tb_5_1},
                {(0,"6"),tb_6_1},
                {(0,"7"),tb_7_1},
                {(0,"8"),tb_8_1},
                {(0,"9"),tb_9_1},
                {(0,"10"),tb_10_1},
                {(0,"11"),tb_11_1},
                {(0,"12"),tb_12_1},
                {(0,"Total_6"),lb_Total6_1},
                {(0,"Total_10"),lb_Total10_1},
                {(0,"Total_2"),lb_Total2_1},

                {(1,"No"),lb_No_2},
                {(1,"Name"),lb_Name_2},
                {(1,"Birthday"),lb_Birthday_2},
                {(1,"Nenrei"),lb_Nenrei_2},
                {(1,"Zaigaku"),lb_Zaigaku_2},
                {(1,"Zokugara"),lb_Zokugara_2},
                {(1,"1"),tb_1_2},
                {(1,"2"),tb_2_2},
                {(1,"3"),tb_3_2},
                {(1,"4"),tb_4_2},
                {(1,"5"),tb_5_2},
                {(1,"6"),tb_6_2},
                {(1,"7"),tb_7_2},
                {(1,"8"),tb_8_2},
                {(1,"9"),tb_9_2},
                {(1,"10"),tb_10_2},
                {(1,"11"),tb_11_2},
                {(1,"12"),tb_12_2},
                {(1,"Total_6"),lb_Total6_2},
                {(1,"Total_10"),lb_Total10_2},
                {(1,"Total_2"),lb_Total2_2},

                {(2,"No"),lb_No_3},
                {(2,"Name"),lb_Name_3},
                {(2,"Birthday"),lb_Birthday_3},
                {(2,"Nenrei"),lb_Nenrei_3},
                {(2,"Zaigaku"),lb_Zaigaku_3},
                {(2,"Zokugara"),lb_Zokugara_3},
                {(2,"1"),tb_1_3},
                {(2,"2"),tb_2_3},
                {(2,"3"),tb_3_3},
                {(2,"4"),tb_4_3},
                {(2,"5"),tb_5_3},
                {(2,"6"),tb_6_3},
                {(2,"7"),tb_7_3},
                {(2,"8"),tb_8_3},
                {(2,"9"),tb_9_3},
                {(2,"10"),tb_10_3},
                {(2,"11"),tb_11_3},
                {(2,"12"),tb_12_3},
                {(2,"Total_6"),lb_Total6_3},
                {(2,"Total_10"),lb_Total10_3},
                {(2,"Total_2"),lb_Total2_3},

                {(3,"No"),lb_No_4},
                {(3,"Name"),lb_Name_4},
                {(3,"Birthday"),lb_Birthday_4},
                {(3,"Nenrei"),lb_Nenrei_4},
                {(3,"Zaigaku"),lb_Zaigaku_4},
                {(3,"Zokugara"),lb_Zokugara_4},
                {(3,"1"),tb_1_4},
                {(3,"2"),tb_2_4},
                {(3,"3"),tb_3_4},
                {(3,"4"),tb_4_4},
                {(3,"5"),tb_5_4},
                {(3,"6"),tb_6_4},
                {(3,"7"),tb_7_4},
                {(3,"8"),tb_8_4},
                {(3,"9"),tb_9_4},
                {(3,"10"),tb_10_4},
                {(3,"11"),tb_11_4},
                {(3,"12"),tb_12_4},
                {(3,"Total_6"),lb_Total6_4},
                {(3,"Total_10"),lb_Total10_4},
                {(3,"Total_2"),lb_Total2_4},

                {(4,"No"),lb_No_5},
                {(4,"Name"),lb_Name_5},
                {(4,"Birthday"),lb_Birthday_5},
                {(4,"Nenrei"),lb_Nenrei_5},
                {(4,"Zaigaku"),lb_Zaigaku_5},
                {(4,"Zokugara"),lb_Zokugara_5},
                {(4,"1"),tb_1_5},
                {(4,"2"),tb_2_5},
                {(4,"3"),tb_3_5},
                {(4,"4"),tb_4_5},
                {(4,"5"),tb_5_5},
                {(4,"6"),tb_6_5},
                {(4,"7"),tb_7_5},
                {(4,"8"),tb_8_5},
                {(4,"9"),tb_9_5},
                {(4,"10"),tb_10_5},
                {(4,"11"),tb_11_5},
                {(4,"12"),tb_12_5},
                {(4,"Total_6"),lb_Total6_5},
                {(4,"Total_10"),lb_Total10_5},
                {(4,"Total_2"),lb_Total2_5},
            };

            // 各コントロールのインデックス
            ControlsIndexDic = new Dictionary<Control, int>
            {
                {tb_1_1, 1},
                {tb_2_1, 2},
                {tb_3_1, 3},
                {tb_4_1, 4},
                {tb_5_1, 5},
                {tb_6_1, 6},
                {tb_7_1, 7},
                {tb_8_1, 8},
                {tb_9_1, 9},
                {tb_10_1, 10},
                {tb_11_1, 11},
                {tb_12_1, 12},
                {tb_1_2, 1},
                {tb_2_2, 2},
                {tb_3_2, 3},
                {tb_4_2, 4},
                {tb_5_2, 5},
                {tb_6_2, 6},
                {tb_7_2, 7},
                {tb_8_2, 8},
                {tb_9_2, 9},
                {tb_10_2, 10},
                {tb_11_2, 11},
                {tb_12_2, 12},
                {tb_1_3, 1},
                {tb_2_3, 2},
                {tb_3_3, 3},
                {tb_4_3, 4},
                {tb_5_3, 5},
                {tb_6_3, 6},
                {tb_7_3, 7},
                {tb_8_3, 8},
                {tb_9_3, 9},
                {tb_10_3, 10},
                {tb_11_3, 11},
                {tb_12_3, 12},
                {tb_1_4, 1},
                {tb_2_4, 2},
                {tb_3_4, 3},
                {tb_4_4, 4},
                {tb_5_4, 5},
                {tb_6_4, 6},
                {tb_7_4, 7},
                {tb_8_4, 8},
                {tb_9_4, 9},
                {tb_10_4, 10},
                {tb_11_4, 11},
                {tb_12_4, 12},
                {tb_1_5, 1},
                {tb_2_5, 2},
                {tb_3_5, 3},
                {tb_4_5, 4},
                {tb_5_5, 5},
                {tb_6_5, 6},
                {tb_7_5, 7},
                {tb_8_5, 8},
                {tb_9_5, 9},
                {tb_10_5, 10},
                {tb_11_5, 11},
                {tb_12_5, 12},
            };
        }

        /// <summary>
        /// Runs whenever the staff binding source changes position. It rebuilds ChildRows for the
        /// newly current staff row and redraws the cards from the first child row.
        /// </summary>
        private void bindingSource_Syokuin_PositionChanged(object sender, EventArgs e)
        {
            // 現在選択中の職員行取得
            if (bindingSource_Syokuin?.Current == null)
            {
                // With no current item, which includes a null binding source through the ?.
                // operator, the scrollbar and every card are hidden; their text is left as it was,
                // only out of sight.
                this.vScrollBar1.Visible = false;

                foreach (var panel in this.panels.Values)
                {
                    panel.Visible = false;
                }
                return;
            }

            // Current is cast to DataRowView, so the binding source must list DataView rows; any
            // other item type throws InvalidCastException here.
            var dataRow = ((DataRowView)this.bindingSource_Syokuin.Current).Row;

            // The dictionary is reused between selections and cleared, so a key from the previous
            // staff row cannot survive. For example, a switch from 4 children to 2 would otherwise
            // leave keys 2 and 3 to be drawn.
            if (ChildRows == null)
            {
                ChildRows = new Dictionary<int, DataRow>();
            }
            else
            {
                ChildRows.Clear();
            }

            // 子行を列挙して 0 から順にセットする
            var index_ini = 0;
            // The child rows come through dataRelation in the order GetChildRows returns them, and
            // they get consecutive keys from 0; Set_SubRows picks its starting row by comparing
            // these keys with its start index.
            foreach (var item in dataRow.GetChildRows(dataRelation))
            {
                this.ChildRows[index_ini++] = item;
            }

            // 子行をセットする
            this.Set_SubRows(this.ChildRows, 0);

            // スクロールの初期化
            this.lb_Jinen_Ninzuu.Text = this.dataTable.Compute("Count(SyokuinID)", "SyokuinID ='" + dataRow["SyokuinID"].ToString() + "' And Year = " + (this.Year + 1).ToString()) + " 人";

            // With more than five child rows, Maximum is the number of rows that do not fit on the
            // cards; for 8 child rows it is 3. Value goes back to 0 to match the Set_SubRows call
            // above, which started at key 0.
            if (this.ChildRows.Count > 5)
            {
                this.vScrollBar1.Value = 0;
                this.vScrollBar1.Maximum = (this.ChildRows.Count - 5);
                this.vScrollBar1.Visible = true;
            }
            else
            {
                // Five or fewer rows all fit on the cards, so the range collapses to 0 and the bar
                // is hidden.
                this.vScrollBar1.Value = 0;
                this.vScrollBar1.Maximum = 0;
                this.vScrollBar1.Visible = false;
            }


        }

        /// <summary>
        /// Blanks the text of each Label and TextBox in the sequence; null entries are skipped and
        /// controls of other types are left unchanged.
        /// </summary>
        private void ClearControlsText(IEnumerable<Control> controls)
        {
            foreach (var c in controls)
            {
                if (c == null) continue;

                if (c is Label label)
                {
                    label.Text = null;
                    continue;
                }

                if (c is TextBox textBox)
                {
                    textBox.Text = null;
                    continue;
                }
            }
        }

        /// <summary>子テーブルの行を指定したパネルにセットする</summary>
        /// <param name="rows">子テーブルの行</param>
        /// <param name="Index_Ini">何番目の行から値をセットするか( 0 ～ )</param>
        private void Set_SubRows(Dictionary<int, DataRow> rows, int Index_Ini)
        {
            // A null or empty row set hides all five cards and blanks every control in
            // ControlsDic, so no values from a previous staff row remain in the hidden panels.
            if (rows == null || rows.Count == 0)
            {
                // パネルは非表示
                foreach (var panel in this.panels.Values)
                {
                    panel.Visible = false;
                }

                this.ClearControlsText(this.ControlsDic.Values);

                return;
            }

            // Hides the slots whose index is rows.Count or higher; for 3 rows, slots 3 and 4 are
            // hidden, and slots 0 to 2 are made visible in the loop below as they are filled.
            foreach (var e in this.panels.Where(x => x.Key > rows.Count - 1))
            {
                e.Value.Visible = false;
            }


            // num is the target card slot. Rows whose key is at least Index_Ini are taken in
            // enumeration order, so Index_Ini = 2 with 7 rows puts rows 2 to 6 into slots 0 to 4.
            var num = 0;
            foreach (var item in rows.Where(x => x.Key >= Index_Ini))
            {
                var childRow = item.Value;


                // The label fields are written straight from ToString, so a DBNull field shows as
                // empty text instead of throwing.
                this.ControlsDic[(num, "No")].Text = childRow["ChildCount"].ToString();
                this.ControlsDic[(num, "Name")].Text = childRow["Name"].ToString();
                // Birthday is unboxed as DateTime before the ToWarekiDateString_Kanji extension
                // formats it, so this column must hold a DateTime value for every child row shown.
                this.ControlsDic[(num, "Birthday")].Text = ((DateTime)childRow["Birthday"]).ToWarekiDateString_Kanji();
                this.ControlsDic[(num, "Nenrei")].Text = childRow["Nenrei"].ToString();
                this.ControlsDic[(num, "Zokugara")].Text = childRow["Zokugara"].ToString();
                this.ControlsDic[(num, "Zaigaku")].Text = childRow["zaigaku"].ToString();

                // Months are parsed only when the column text is an integer; a DBNull, empty or
                // non-numeric value leaves the box blank.
                // Values are formatted with thousands separators, so 10000 shows as "10,000".
                this.ClearControlsText(this.ControlsDic.Where(x => x.Key.Item1 == num && (x.Value is TextBox || x.Key.Item2.StartsWith("Total_"))).Select(x => x.Value));
                // The slot's text boxes and total labels were blanked just above, so a field that
                // fails to parse stays blank instead of keeping the number from the row this slot
                // showed before. TryParse and int.Parse read the same text, so the second parse
                // cannot fail once the first has succeeded; a value of 12500 becomes "12,500".
                if (int.TryParse(childRow["Teate2"].ToString(), out int value)) this.ControlsDic[(num, "2")].Text = int.Parse(childRow["Teate2"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate3"].ToString(), out value)) this.ControlsDic[(num, "3")].Text = int.Parse(childRow["Teate3"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate4"].ToString(), out value)) this.ControlsDic[(num, "4")].Text = int.Parse(childRow["Teate4"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate5"].ToString(), out value)) this.ControlsDic[(num, "5")].Text = int.Parse(childRow["Teate5"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate6"].ToString(), out value)) this.ControlsDic[(num, "6")].Text = int.Parse(childRow["Teate6"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate7"].ToString(), out value)) this.ControlsDic[(num, "7")].Text = int.Parse(childRow["Teate7"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate8"].ToString(), out value)) this.ControlsDic[(num, "8")].Text = int.Parse(childRow["Teate8"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate9"].ToString(), out value)) this.ControlsDic[(num, "9")].Text = int.Parse(childRow["Teate9"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate10"].ToString(), out value)) this.ControlsDic[(num, "10")].Text = int.Parse(childRow["Teate10"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate11"].ToString(), out value)) this.ControlsDic[(num, "11")].Text = int.Parse(childRow["Teate11"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Teate12"].ToString(), out value)) this.ControlsDic[(num, "12")].Text = int.Parse(childRow["Teate12"].ToString()).ToString("N0");
                // Teate1 is written after the other months, but the order does not matter because
                // each line writes a different control.
                if (int.TryParse(childRow["Teate1"].ToString(), out value)) this.ControlsDic[(num, "1")].Text = int.Parse(childRow["Teate1"].ToString()).ToString("N0");
                // The totals are read from the row's own Total6, Total10 and Total2 fields and are
                // not summed from the month boxes here.
                if (int.TryParse(childRow["Total6"].ToString(), out value)) this.ControlsDic[(num, "Total_6")].Text = int.Parse(childRow["Total6"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Total10"].ToString(), out value)) this.ControlsDic[(num, "Total_10")].Text = int.Parse(childRow["Total10"].ToString()).ToString("N0");
                if (int.TryParse(childRow["Total2"].ToString(), out value)) this.ControlsDic[(num, "Total_2")].Text = int.Parse(childRow["Total2"].ToString()).ToString("N0");

                // The panel's Tag holds the row's ChildCount as a string, so code holding only the
                // panel can tell which child row the card shows.
                this.panels[num].Tag = childRow["ChildCount"].ToString();
                // After the card is shown, num moves to the next slot and the loop stops once all
                // five slots are filled; rows past that stay in the dictionary for a later call
                // with a larger Index_Ini.
                panels[num].Visible = true;

                // 表示されるカード数＝パネル数で抜ける
                if (++num >= this.panels.Count) break;

            }

            // フォーカスを戻す
            if (this.ActiveControl is TextBox) this.Common_Enter(this.ActiveControl, null);

        }
    }
}
