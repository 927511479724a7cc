/*
 * Gives buttons a flat shadow by placing a same-sized CornflowerBlue Label offset from each one,
 * and turns on double buffering for controls through reflection. Make_Shadows walks a parent's
 * direct children and one level into plain panels, calling Make_Shadow for every Button it finds
 * there; the three EnableDoubleBuffering overloads all end in the single-control version.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Converter
{
    static class ClsFormCommon
    {
        /// <summary>
        /// cCount starts at the child count and advances once per direct child, so labels get
        /// distinct name suffixes across children, while buttons inside the same panel share one
        /// suffix.
        /// </summary>
        public static void Make_Shadows(Control Parentcontrol)
        {
            //控えるコントロール内のボタンに影をつける
            int cCount = Parentcontrol.Controls.Count;          //コントロールの数を数える

            Parentcontrol.SuspendLayout();
            foreach (Object item in Parentcontrol.Controls)
            {
                //もし、Buttonだったら
                Button button = item as Button;
                if (button != null)
                {
                    //影を付ける
                    Make_Shadow(Parentcontrol, button, cCount);
                }
                else
                {
                    //Panelだったら
                    if (item is Panel && !(item is TableLayoutPanel))
                    {
                        foreach (Control panelControl in ((Panel)item).Controls)
                        {
                            button = panelControl as Button;
                            if (button != null)
                            {
                                Make_Shadow((Panel)item, button, cCount);
                            }
                        }
                    }
                }
                cCount++;
            }
            Parentcontrol.ResumeLayout(false);
        }

        //指定したボタンに影を付ける
        public static void Make_Shadow(Control Parentcontrol, Control control, int cCount)
        {
            //対象となるボタンコントロールの位置とサイズを取得する
            Point location = control.Location;
            Size size = control.Size;

            //同じ場所に同じ色・サイズでLabelコントロールを描く
            var item = new Label();
            item.Name = "Label" + cCount.ToString();
            item.BackColor = Color.CornflowerBlue;
            // The label sits 2 pixels right of and 2 pixels above the button; Controls.Add puts it
            // at the back of the z-order, so it shows only where it sticks out from behind the
            // button.
            item.Location = new Point(location.X + 2, location.Y - 2);
            item.Size = size;
            item.Anchor = control.Anchor;
            Parentcontrol.Controls.Add(item);
        }

        //ダブルバッファを行うように設定する
        public static void EnableDoubleBuffering(Control control)
        {
            // DoubleBuffered is a protected property of Control, so it is set by reflection with
            // NonPublic and Instance binding on the control's runtime type.
            control.GetType().InvokeMember(
                "DoubleBuffered",
                BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.SetProperty,
                null,
                control,
                new object[] { true });
        }

        //ダブルバッファを行うように設定する（params）
        public static void EnableDoubleBuffering(params Control[] controls)
        {
            foreach (Control control in controls)
            {
                EnableDoubleBuffering(control);
            }
        }

        //ダブルバッファを行うように設定する（コレクション）
        public static void EnableDoubleBuffering(System.Collections.Generic.IEnumerable<Control> controls)
        {
            foreach (Control control in controls)
            {
                EnableDoubleBuffering(control);
            }
        }
    }
}
