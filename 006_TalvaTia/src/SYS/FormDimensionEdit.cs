/*
 * A dialog that takes a new value for a dimension and stretches the drawing to match it. Callers
 * fill Dat and vecFig before showing it, and Load copies Dat.St into the text box. OK moves the
 * end of LineM, both ends of LineE and the figures linked between Dat.Sp and Dat.Ep by the length
 * change, along LineM's direction, and then updates Dat.Ep. CANCEL closes with no change.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.SYS
{
    public class FormDimensionEdit : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBoxVal;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.Button CmdCANCEL;
        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.Container components = null;
        /// <summary>
        /// The dimension being edited; its St text is shown on load and replaced on OK.
        /// </summary>
        public ClsDimension Dat = new ClsDimension();
        public ClsFigList vecFig = new ClsFigList();

        public FormDimensionEdit()
        {
            //
            // Windows フォーム デザイナ サポートに必要です
            //
            InitializeComponent();
        }

        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.textBoxVal = new System.Windows.Forms.TextBox();
            this.CmdOK = new System.Windows.Forms.Button();
            this.CmdCANCEL = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(8, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(48, 16);
            this.label1.TabIndex = 0;
            this.label1.Text = "寸法値";
            // 
            // textBoxVal
            // 
            this.textBoxVal.Location = new System.Drawing.Point(64, 16);
            this.textBoxVal.Name = "textBoxVal";
            this.textBoxVal.Size = new System.Drawing.Size(56, 19);
            this.textBoxVal.TabIndex = 1;
            this.textBoxVal.Text = "";
            // 
            // CmdOK
            // 
            this.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CmdOK.Location = new System.Drawing.Point(208, 16);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.TabIndex = 2;
            this.CmdOK.Text = "OK";
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // 
            // CmdCANCEL
            // 
            this.CmdCANCEL.Location = new System.Drawing.Point(208, 48);
            this.CmdCANCEL.Name = "CmdCANCEL";
            this.CmdCANCEL.TabIndex = 3;
            this.CmdCANCEL.Text = "CANCEL";
            this.CmdCANCEL.Click += new System.EventHandler(this.CmdCANCEL_Click);
            // 
            // FormDimensionEdit
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
            this.ClientSize = new System.Drawing.Size(292, 93);
            this.Controls.Add(this.CmdCANCEL);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.textBoxVal);
            this.Controls.Add(this.label1);
            this.Name = "FormDimensionEdit";
            this.Text = "FormDimensionEdit";
            this.Load += new System.EventHandler(this.FormDimensionEdit_Load);
            this.ResumeLayout(false);

        }
        #endregion

        private void FormDimensionEdit_Load(object sender, System.EventArgs e)
        {
            textBoxVal.Text = Dat.St;
        }

        private void CmdOK_Click(object sender, System.EventArgs e)
        {
            String sSt = textBoxVal.Text;
            // Parsed first, so non-numeric or empty text is refused with a message before Dat or
            // any figure changes, and OK's DialogResult is taken back.
            double dSt;
            if (!double.TryParse(sSt, out dSt))
            {
                MessageBox.Show("数値を入力してください", "Check");
                DialogResult = DialogResult.None;
                return;
            }
            Dat.St = dSt.ToString();
            // newL is the change in length: a line of 50 set to 60 gives 10, and set to 45 gives
            // -5. The points below are moved that distance along angLn.
            double newL = dSt - Dat.LineM.Length();
            double angLn = Dat.LineM.Sp.aTan3(Dat.LineM.Ep);
            ClsXYZ Ep = new ClsXYZ();

            Ep.Set(Dat.LineM.Ep);

            ClsXYZ PoCal = Ep.polarToRect(newL, angLn); //line end position calc
            Dat.LineM.Ep.Set(PoCal);
            ClsXYZ Sp = Dat.LineE.Sp;
            PoCal = Sp.polarToRect(newL, angLn); //line asist start position calc
            Dat.LineE.Sp.Set(PoCal);
            Ep.Set(Dat.LineE.Ep);
            PoCal = Ep.polarToRect(newL, angLn); //line asist end position calc
            Dat.LineE.Ep.Set(PoCal);
            //move dimension return lead
            ClsXYZ mv = new ClsXYZ();
            // mv is the offset itself, computed from a fresh point, and is what Move2 applies to
            // the linked figures.
            mv = mv.polarToRect(newL, angLn);

            Ep.Set(Dat.Ep);
            ClsXYZ Spmv = new ClsXYZ();
            Spmv.Set(Dat.Sp);
            ClsFigList MvList = vecFig.getSrchFigLC();
            ClsFigList FEpvecFig = MvList.GetLinkFigList(Spmv, Ep);
            // Linked figures are copied and moved first, then removed through UndoDelCmd, and
            // their moved copies are added back.
            ClsFigList FigWork = FEpvecFig.Move2(Spmv, Ep, mv);
            vecFig.UndoDelCmd(FEpvecFig);
            if (FigWork.Count > 0) vecFig.Add(FigWork);

            // Ep was reused for LineE, so it is reset to Dat.Ep for the second lookup; the
            // dimension end point itself moves last, after both passes.
            Ep.Set(Dat.Ep);
            ClsFigList FMvvecFig = MvList.GetLinkFigList(Spmv, Ep);
            ClsFigList FigWork2 = FMvvecFig.Move2(Spmv, Ep, mv);
            vecFig.UndoDelCmd(FMvvecFig);
            if (FigWork2.Count > 0) vecFig.Add(FigWork2);

            PoCal = Ep.polarToRect(newL, angLn);
            Dat.Ep.Set(PoCal);

            // Disposing closes the dialog after the changes have already been applied to Dat and
            // vecFig.
            this.Dispose();
        }

        private void CmdCANCEL_Click(object sender, System.EventArgs e)
        {
            this.Dispose();
        }
    }
}
