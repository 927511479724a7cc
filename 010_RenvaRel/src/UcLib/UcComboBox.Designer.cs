namespace RenvaRel.UcLib
{
    partial class UcComboBox
    {
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// <para>
		/// Clean up any resources being used.
		/// 使用中のリソースをすべてクリーンアップします。
		/// </para>
		/// </summary>
		/// <param name="disposing">
		/// <para>
		/// true if managed resources should be disposed; otherwise, false.
		/// マネージ リソースが破棄される場合は true。破棄されない場合は false。
		/// </para>
		/// </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

		#region Component Designer generated code

		/// <summary> 
		/// <para>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を変更しないでください。
		/// </para>
		/// </summary>
        private void InitializeComponent()
        {
            this.cbBox = new System.Windows.Forms.ComboBox();
            this.tbNo = new System.Windows.Forms.TextBox();
            this.tbLabel = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // cbBox
            // 
            this.cbBox.FormattingEnabled = true;
            this.cbBox.Location = new System.Drawing.Point(2, 33);
            this.cbBox.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.cbBox.Name = "cbBox";
            this.cbBox.Size = new System.Drawing.Size(117, 26);
            this.cbBox.TabIndex = 2;
            this.cbBox.SelectedIndexChanged += new System.EventHandler(this.cbBox_SelectedIndexChanged);
            this.cbBox.TextChanged += new System.EventHandler(this.cbBox_TextChanged);
            this.cbBox.Enter += new System.EventHandler(this.cbBox_Enter);
            this.cbBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbBox_KeyPress);
            this.cbBox.Leave += new System.EventHandler(this.cbBox_Leave);
            // 
            // tbNo
            // 
            this.tbNo.Location = new System.Drawing.Point(75, 2);
            this.tbNo.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.tbNo.Name = "tbNo";
            this.tbNo.Size = new System.Drawing.Size(44, 25);
            this.tbNo.TabIndex = 4;
            this.tbNo.Enter += new System.EventHandler(this.tbNo_Enter);
            this.tbNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbNo_KeyPress);
            this.tbNo.Leave += new System.EventHandler(this.tbNo_Leave);
            // 
            // tbLabel
            // 
            this.tbLabel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.tbLabel.Location = new System.Drawing.Point(2, 2);
            this.tbLabel.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.tbLabel.Name = "tbLabel";
            this.tbLabel.ReadOnly = true;
            this.tbLabel.Size = new System.Drawing.Size(67, 25);
            this.tbLabel.TabIndex = 3;
            // 
            // UcComboBox
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(10F, 18F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cbBox);
            this.Controls.Add(this.tbNo);
            this.Controls.Add(this.tbLabel);
            this.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.Name = "UcComboBox";
            this.Size = new System.Drawing.Size(127, 66);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

		#endregion

		private System.Windows.Forms.TextBox tbNo;
		private System.Windows.Forms.TextBox tbLabel;
		private System.Windows.Forms.ComboBox cbBox;
    }
}
