namespace RenvaRel.UcLib
{
	partial class UcComboBoxB12F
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
			this.tbLabel = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// cbBox
			// 
			this.cbBox.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.cbBox.FormattingEnabled = true;
			this.cbBox.Location = new System.Drawing.Point(0, 24);
			this.cbBox.Margin = new System.Windows.Forms.Padding(4);
			this.cbBox.Name = "cbBox";
			this.cbBox.Size = new System.Drawing.Size(69, 24);
			this.cbBox.TabIndex = 1;
			this.cbBox.SelectedIndexChanged += new System.EventHandler(this.cbBox_SelectedIndexChanged);
			this.cbBox.Enter += new System.EventHandler(this.cbBox_Enter);
			this.cbBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbBox_KeyDown);
			this.cbBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbBox_KeyPress);
			this.cbBox.Leave += new System.EventHandler(this.cbBox_Leave);
			// 
			// tbLabel
			// 
			this.tbLabel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
			this.tbLabel.Dock = System.Windows.Forms.DockStyle.Top;
			this.tbLabel.Location = new System.Drawing.Point(0, 0);
			this.tbLabel.Margin = new System.Windows.Forms.Padding(4);
			this.tbLabel.Name = "tbLabel";
			this.tbLabel.ReadOnly = true;
			this.tbLabel.Size = new System.Drawing.Size(69, 23);
			this.tbLabel.TabIndex = 0;
			this.tbLabel.Enter += new System.EventHandler(this.tbLabel_Enter);
			// 
			// UcComboBoxB12F
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 16F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.cbBox);
			this.Controls.Add(this.tbLabel);
			this.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Margin = new System.Windows.Forms.Padding(4);
			this.Name = "UcComboBoxB12F";
			this.Size = new System.Drawing.Size(69, 48);
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.ComboBox cbBox;
		private System.Windows.Forms.TextBox tbLabel;

	}
}
