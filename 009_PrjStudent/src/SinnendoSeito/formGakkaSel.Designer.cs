namespace PrjStudent.SinnendoSeito {
    partial class FormGakkaSel {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormGakkaSel));
            this.Dgv1 = new PrjStudent.Ctl.DataGridViewEx();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnTuroku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).BeginInit();
            this.SuspendLayout();
            //
            // Dgv1
            //
            this.Dgv1.AllowUserToAddRows = false;
            this.Dgv1.AllowUserToDeleteRows = false;
            this.Dgv1.AllowUserToResizeColumns = false;
            this.Dgv1.AllowUserToResizeRows = false;
            this.Dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Dgv1.Location = new System.Drawing.Point(24, 26);
            this.Dgv1.Name = "Dgv1";
            this.Dgv1.RowTemplate.Height = 21;
            this.Dgv1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Dgv1.Size = new System.Drawing.Size(432, 236);
            this.Dgv1.TabIndex = 0;
            //
            // btnEnd
            //
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(306, 280);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 81;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            //
            // btnTuroku
            //
            this.btnTuroku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnTuroku.Location = new System.Drawing.Point(142, 280);
            this.btnTuroku.Name = "btnTuroku";
            this.btnTuroku.Size = new System.Drawing.Size(150, 35);
            this.btnTuroku.TabIndex = 80;
            this.btnTuroku.Text = "選　択";
            this.btnTuroku.UseVisualStyleBackColor = true;
            this.btnTuroku.Click += new System.EventHandler(this.btnTuroku_Click);
            //
            // label21
            //
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(145, 277);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 82;
            //
            // label22
            //
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(309, 277);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 83;
            //
            // FormGakkaSel
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(484, 327);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnTuroku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.Dgv1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormGakkaSel";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "選択";
            this.Load += new System.EventHandler(this.FormGakkaSel_Load);
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).EndInit();
            this.ResumeLayout(false);
        }

        private PrjStudent.Ctl.DataGridViewEx Dgv1;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnTuroku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
    }
}
