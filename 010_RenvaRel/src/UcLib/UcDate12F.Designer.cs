namespace RenvaRel.UcLib
{
	partial class UcDate12F
	{
		/// <summary> 
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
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

		#region コンポーネント デザイナで生成されたコード
		/// <summary> 
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			tbDay = new System.Windows.Forms.TextBox();
			label2 = new System.Windows.Forms.Label();
			label1 = new System.Windows.Forms.Label();
			tbMonth = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			//
			// tbDay
			//
			tbDay.Font = new System.Drawing.Font ("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte (128));
			tbDay.Location = new System.Drawing.Point (60, 3);
			tbDay.Margin = new System.Windows.Forms.Padding (6, 5, 6, 5);
			tbDay.Name = "tbDay";
			tbDay.Size = new System.Drawing.Size (30, 23);
			tbDay.TabIndex = 4;
			tbDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			tbDay.Enter += new System.EventHandler (tbDay_Enter);
			tbDay.KeyPress += new System.Windows.Forms.KeyPressEventHandler (tbDay_KeyPress);
			tbDay.Leave += new System.EventHandler (tbDay_Leave);
			//
			// label2
			//
			label2.AutoSize = true;
			label2.Font = new System.Drawing.Font ("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte (128));
			label2.Location = new System.Drawing.Point (92, 11);
			label2.Margin = new System.Windows.Forms.Padding (4, 0, 4, 0);
			label2.Name = "label2";
			label2.Size = new System.Drawing.Size (17, 12);
			label2.TabIndex = 6;
			label2.Text = "日";
			//
			// label1
			//
			label1.AutoSize = true;
			label1.Font = new System.Drawing.Font ("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte (128));
			label1.Location = new System.Drawing.Point (35, 11);
			label1.Margin = new System.Windows.Forms.Padding (4, 0, 4, 0);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size (17, 12);
			label1.TabIndex = 5;
			label1.Text = "月";
			//
			// tbMonth
			//
			tbMonth.Font = new System.Drawing.Font ("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte (128));
			tbMonth.Location = new System.Drawing.Point (4, 3);
			tbMonth.Margin = new System.Windows.Forms.Padding (6, 5, 6, 5);
			tbMonth.Name = "tbMonth";
			tbMonth.Size = new System.Drawing.Size (30, 23);
			tbMonth.TabIndex = 3;
			tbMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			tbMonth.Enter += new System.EventHandler (tbMonth_Enter);
			tbMonth.KeyPress += new System.Windows.Forms.KeyPressEventHandler (tbMonth_KeyPress);
			tbMonth.Leave += new System.EventHandler (tbMonth_Leave);
			//
			// UcDate12F
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF (9F, 16F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add (tbDay);
			this.Controls.Add (label2);
			this.Controls.Add (label1);
			this.Controls.Add (tbMonth);
			this.Font = new System.Drawing.Font ("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte (128));
			this.Margin = new System.Windows.Forms.Padding (4);
			this.Name = "UcDate12F";
			this.Size = new System.Drawing.Size (121, 31);
			this.ResumeLayout (false);
			this.PerformLayout ();
		}
		#endregion
		private System.Windows.Forms.TextBox tbDay;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox tbMonth;
	}
}
