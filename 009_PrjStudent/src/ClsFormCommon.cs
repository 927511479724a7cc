/*
 * Gives visible buttons a flat shadow by adding a coloured Label behind each one. Make_Shadows
 * walks the direct children of a container and the direct children of any Panel among them. For
 * each visible Button it calls Make_Shadow with CornflowerBlue, adding the label to the button's
 * own parent so both share coordinates. Layout is suspended while the labels are added.
 */
using System.Drawing;
using System.Windows.Forms;
namespace PrjStudent
{
    /// <summary>
    /// Formの共通関数
    /// </summary>
    static class ClsFormCommon
    {
        /// <summary>
        /// 影付けメソッド
        /// </summary>
        public static void Make_Shadows(Control Parentcontrol)
        {
            //作業を休止する
            Parentcontrol.SuspendLayout();
            // Only one level of Panel nesting is searched. Buttons in other container types, or in
            // panels inside panels, get no shadow.
            foreach (Control myControl in Parentcontrol.Controls)
            {
                if (myControl is System.Windows.Forms.Button)
                {
                    System.Windows.Forms.Button btn = myControl as System.Windows.Forms.Button;
                    if (btn.Visible)
                    {
                        Make_Shadow(Parentcontrol, btn, Color.CornflowerBlue);
                    }
                }
                else if (myControl is System.Windows.Forms.Panel)
                {
                    foreach (Control myPanelControl in ((System.Windows.Forms.Panel)myControl).Controls)
                    {
                        if (myPanelControl is System.Windows.Forms.Button)
                        {
                            System.Windows.Forms.Button btn = myPanelControl as System.Windows.Forms.Button;
                            if (btn.Visible)
                            {
                                Make_Shadow((System.Windows.Forms.Panel)myControl, btn, Color.CornflowerBlue);
                            }
                        }
                    }
                }
            }
            //作業を再開する
            Parentcontrol.ResumeLayout(false);
        }

        /// <summary>
        /// 影作成付けメソッド
        /// </summary>
        /// <param name="Parentcontrol">親コントロール</param>
        /// <param name="control">影コントロール</param>
        /// <param name="color">影付け色</param>
        public static void Make_Shadow(Control Parentcontrol, Control control, Color color)
        {
            //コントロールから、表示位置とサイズを取得する
            Point carentposition = control.Location;
            // The label copies the button's size and anchor and sits 3 px right and 3 px up: a
            // 75x23 button at (10,20) gets a 75x23 label at (13,17). Being appended to Controls,
            // the label lies below earlier controls in z-order, so only a 3 px strip shows along
            // the button's top and right edges.
            Size carentsize = control.Size;

            //影付けの表示位置を決める
            System.Windows.Forms.Label shadowlabel = new System.Windows.Forms.Label();

            //アンカーを揃える
            shadowlabel.Anchor = control.Anchor;
            //色を指定
            shadowlabel.BackColor = color;
            //場所を決める
            shadowlabel.Location = new Point(carentposition.X + 3, carentposition.Y - 3);
            //サイズを決める
            shadowlabel.Size = carentsize;
            //影付け作成
            Parentcontrol.Controls.Add(shadowlabel);
        }
    }
}
