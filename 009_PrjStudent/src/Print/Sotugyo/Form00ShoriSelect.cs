/*
 * Menu dialog offering two entry screens, chosen by button click or by typing 1, 2 or 9 into the
 * small TbFunc box and pressing Enter. Picking 1 or 2 hides this form and its owner, runs
 * FormS01SyosyoSetAuto or FormS02SyosyoSetKobetu modally, then shows both again and clears the
 * box; 9 or the end button closes the form.
 */
using Microsoft.VisualBasic;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.DB;

namespace PrjStudent.Print.Sotugyo
{
    public class Form00ShoriSelect : Form 
    {
        private Button BtnExe01;
        private Label label21;
        private Button BtnExe02;
        private Label label1;
        private Button BtnEnd;
        private Label label2;
        private Label LblWaku;
        private TextBox TbFunc;
        private System.ComponentModel.IContainer components = null;

        public Form00ShoriSelect()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 一括登録処理選択
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnExe01_Click(object sender, EventArgs e)
        {
            IkkatuSetStart();
        }

        /// <summary>
        /// 戻る
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnEnd_Click(object sender, EventArgs e)
        {
            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            this.Close();
        }

        /// <summary>
        /// 個別登録処理選択
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnExe02_Click(object sender, EventArgs e)
        {
            KobetuSetStart();
        }

        /// <summary>
        /// フォーカス変更
        /// </summary>
        private void SetFocus()
        {
            // Puts the cursor back in TbFunc and empties it, ready for the next menu number.
            this.TbFunc.Focus();
            this.TbFunc.ResetText();
        }

        /// <summary>
        /// 一括登録画面へ
        /// </summary>
        private void IkkatuSetStart()
        {
            // Owner must be set when this form is shown, since it is hidden and reshown here;
            // ShowDialog blocks until the sub-screen closes, so the Show calls run only after it
            // is gone.
            this.Hide();
            Owner.Hide();
            FormS01SyosyoSetAuto FSs01 = new FormS01SyosyoSetAuto();
            FSs01.ShowDialog();
            Owner.Show();
            this.Show();
            SetFocus();
        }

        /// <summary>
        /// 個別登録画面へ
        /// </summary>
        private void KobetuSetStart()
        {
            this.Hide();
            Owner.Hide();
            FormS02SyosyoSetKobetu FSs02 = new FormS02SyosyoSetKobetu();
            FSs02.ShowDialog();
            Owner.Show();
            this.Show();
            SetFocus();
        }

        /// <summary>
        /// EnterKeyで
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Form00ShoriSelect_KeyPress(object sender, KeyPressEventArgs e)
        {
            // 13 is the carriage return sent by Enter; other keys pass through and type into the
            // box.
            if (e.KeyChar == 13)
            {
                string ByuFunc = this.TbFunc.Text.Trim();
                switch (ByuFunc)
                {
                    case "1":
                        //1.一括登録処理選択
                        IkkatuSetStart();
                        // Marking the key handled stops the Enter from being processed further by
                        // the text box.
                        e.Handled = true;
                        break;
                    case "2":
                        //2.個別登録処理選択
                        KobetuSetStart();
                        e.Handled = true;
                        break;
                    case "9":
                        this.Close();
                        break;
                    default:
                        // Any other entry, including an empty box, just clears the box and
                        // refocuses it.
                        SetFocus();
                        break;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The KeyPress handler is attached to TbFunc, not the form, so menu numbers act only while
        /// TbFunc has focus; its TabIndex of 0 gives it focus first.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form00ShoriSelect));
            this.BtnExe01 = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.BtnExe02 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.BtnEnd = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.LblWaku = new System.Windows.Forms.Label();
            this.TbFunc = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // BtnExe01
            // 
            this.BtnExe01.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnExe01.Location = new System.Drawing.Point(73, 50);
            this.BtnExe01.Name = "BtnExe01";
            this.BtnExe01.Size = new System.Drawing.Size(209, 40);
            this.BtnExe01.TabIndex = 24;
            this.BtnExe01.Text = "1：証書番号一括入力";
            this.BtnExe01.UseVisualStyleBackColor = true;
            this.BtnExe01.Click += new System.EventHandler(this.BtnExe01_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(76, 47);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(209, 40);
            this.label21.TabIndex = 25;
            // 
            // BtnExe02
            // 
            this.BtnExe02.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnExe02.Location = new System.Drawing.Point(73, 103);
            this.BtnExe02.Name = "BtnExe02";
            this.BtnExe02.Size = new System.Drawing.Size(209, 40);
            this.BtnExe02.TabIndex = 26;
            this.BtnExe02.Text = "2：証書番号個別入力";
            this.BtnExe02.UseVisualStyleBackColor = true;
            this.BtnExe02.Click += new System.EventHandler(this.BtnExe02_Click);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label1.Location = new System.Drawing.Point(76, 100);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(209, 40);
            this.label1.TabIndex = 27;
            // 
            // BtnEnd
            // 
            this.BtnEnd.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnEnd.Location = new System.Drawing.Point(73, 167);
            this.BtnEnd.Name = "BtnEnd";
            this.BtnEnd.Size = new System.Drawing.Size(209, 40);
            this.BtnEnd.TabIndex = 28;
            this.BtnEnd.Text = "9：\u3000\u3000戻\u3000\u3000る\u3000\u3000\u3000";
            this.BtnEnd.UseVisualStyleBackColor = true;
            this.BtnEnd.Click += new System.EventHandler(this.BtnEnd_Click);
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Salmon;
            this.label2.Location = new System.Drawing.Point(76, 164);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(209, 40);
            this.label2.TabIndex = 29;
            // 
            // LblWaku
            // 
            this.LblWaku.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblWaku.Location = new System.Drawing.Point(55, 24);
            this.LblWaku.Name = "LblWaku";
            this.LblWaku.Size = new System.Drawing.Size(274, 212);
            this.LblWaku.TabIndex = 30;
            // 
            // TbFunc
            // 
            this.TbFunc.BackColor = System.Drawing.Color.White;
            this.TbFunc.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.TbFunc.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.TbFunc.Location = new System.Drawing.Point(292, 187);
            this.TbFunc.Name = "TbFunc";
            this.TbFunc.Size = new System.Drawing.Size(20, 15);
            this.TbFunc.TabIndex = 0;
            this.TbFunc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TbFunc.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Form00ShoriSelect_KeyPress);
            // 
            // Form00ShoriSelect
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(364, 262);
            this.Controls.Add(this.TbFunc);
            this.Controls.Add(this.BtnEnd);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.BtnExe02);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BtnExe01);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.LblWaku);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form00ShoriSelect";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "証書番号入力";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
