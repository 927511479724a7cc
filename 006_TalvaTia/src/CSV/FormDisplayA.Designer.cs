namespace TalvaTia.CSV
{
    partial class FormDisplayA
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDisplayA));
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.MenuItemMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuItemPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrinterSET = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPageSET = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintPreView = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintGO = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuItemEND = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSet = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetColumnWidth = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetColumnWidthA = new System.Windows.Forms.ToolStripMenuItem();
            this.pageSetupDialog1 = new System.Windows.Forms.PageSetupDialog();
            this.printDialog1 = new System.Windows.Forms.PrintDialog();
            this.printDocument1 = new System.Drawing.Printing.PrintDocument();
            this.printPreviewDialog1 = new System.Windows.Forms.PrintPreviewDialog();
            this.panel1 = new System.Windows.Forms.Panel();
            this.tbFlnm = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.tbTotal = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.CmdEND = new System.Windows.Forms.Button();
            this.panel3 = new System.Windows.Forms.Panel();
            this.listView1 = new System.Windows.Forms.ListView();
            this.MenuExcel = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuExcelOut = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStrip1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuItemMenu,
            this.MenuSet,
            this.MenuExcel});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(717, 24);
            this.menuStrip1.TabIndex = 4;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // MenuItemMenu
            // 
            this.MenuItemMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuItemPrint,
            this.MenuItemEND});
            this.MenuItemMenu.Name = "MenuItemMenu";
            this.MenuItemMenu.Size = new System.Drawing.Size(44, 20);
            this.MenuItemMenu.Text = "Menu";
            // 
            // MenuItemPrint
            // 
            this.MenuItemPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuPrinterSET,
            this.MenuPageSET,
            this.MenuPrintPreView,
            this.MenuPrintGO});
            this.MenuItemPrint.Name = "MenuItemPrint";
            this.MenuItemPrint.Size = new System.Drawing.Size(152, 22);
            this.MenuItemPrint.Text = "印刷";
            // 
            // MenuPrinterSET
            // 
            this.MenuPrinterSET.Name = "MenuPrinterSET";
            this.MenuPrinterSET.Size = new System.Drawing.Size(140, 22);
            this.MenuPrinterSET.Text = "Printer SET";
            this.MenuPrinterSET.Click += new System.EventHandler(this.MenuPrinterSET_Click);
            // 
            // MenuPageSET
            // 
            this.MenuPageSET.Name = "MenuPageSET";
            this.MenuPageSET.Size = new System.Drawing.Size(140, 22);
            this.MenuPageSET.Text = "Page SET";
            this.MenuPageSET.Click += new System.EventHandler(this.MenuPageSET_Click);
            // 
            // MenuPrintPreView
            // 
            this.MenuPrintPreView.Name = "MenuPrintPreView";
            this.MenuPrintPreView.Size = new System.Drawing.Size(140, 22);
            this.MenuPrintPreView.Text = "Print PreView";
            this.MenuPrintPreView.Click += new System.EventHandler(this.MenuPrintPreView_Click);
            // 
            // MenuPrintGO
            // 
            this.MenuPrintGO.Name = "MenuPrintGO";
            this.MenuPrintGO.Size = new System.Drawing.Size(140, 22);
            this.MenuPrintGO.Text = "Print";
            this.MenuPrintGO.Click += new System.EventHandler(this.MenuPrintGO_Click);
            // 
            // MenuItemEND
            // 
            this.MenuItemEND.Name = "MenuItemEND";
            this.MenuItemEND.Size = new System.Drawing.Size(152, 22);
            this.MenuItemEND.Text = "END";
            this.MenuItemEND.Click += new System.EventHandler(this.MenuItemEND_Click);
            // 
            // MenuSet
            // 
            this.MenuSet.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuSetColumnWidth,
            this.MenuSetColumnWidthA});
            this.MenuSet.Name = "MenuSet";
            this.MenuSet.Size = new System.Drawing.Size(41, 20);
            this.MenuSet.Text = "設定";
            // 
            // MenuSetColumnWidth
            // 
            this.MenuSetColumnWidth.Name = "MenuSetColumnWidth";
            this.MenuSetColumnWidth.Size = new System.Drawing.Size(152, 22);
            this.MenuSetColumnWidth.Text = "項目幅設定";
            this.MenuSetColumnWidth.Visible = false;
            this.MenuSetColumnWidth.Click += new System.EventHandler(this.MenuSetColumnWidth_Click);
            // 
            // MenuSetColumnWidthA
            // 
            this.MenuSetColumnWidthA.Name = "MenuSetColumnWidthA";
            this.MenuSetColumnWidthA.Size = new System.Drawing.Size(152, 22);
            this.MenuSetColumnWidthA.Text = "項目幅設定A";
            this.MenuSetColumnWidthA.Click += new System.EventHandler(this.MenuSetColumnWidthA_Click);
            // 
            // printDialog1
            // 
            this.printDialog1.UseEXDialog = true;
            // 
            // printDocument1
            // 
            this.printDocument1.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.printDocument1_PrintPage);
            // 
            // printPreviewDialog1
            // 
            this.printPreviewDialog1.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.printPreviewDialog1.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.printPreviewDialog1.ClientSize = new System.Drawing.Size(400, 300);
            this.printPreviewDialog1.Enabled = true;
            this.printPreviewDialog1.Icon = ((System.Drawing.Icon)(resources.GetObject("printPreviewDialog1.Icon")));
            this.printPreviewDialog1.Name = "printPreviewDialog1";
            this.printPreviewDialog1.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.tbFlnm);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 24);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(717, 44);
            this.panel1.TabIndex = 5;
            // 
            // tbFlnm
            // 
            this.tbFlnm.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tbFlnm.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbFlnm.Location = new System.Drawing.Point(0, 22);
            this.tbFlnm.Name = "tbFlnm";
            this.tbFlnm.Size = new System.Drawing.Size(717, 22);
            this.tbFlnm.TabIndex = 3;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(3, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = "File Name";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.tbTotal);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Controls.Add(this.CmdEND);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(0, 437);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(717, 37);
            this.panel2.TabIndex = 6;
            // 
            // tbTotal
            // 
            this.tbTotal.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbTotal.Location = new System.Drawing.Point(443, 9);
            this.tbTotal.Name = "tbTotal";
            this.tbTotal.Size = new System.Drawing.Size(135, 22);
            this.tbTotal.TabIndex = 6;
            this.tbTotal.Visible = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(395, 12);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(31, 12);
            this.label2.TabIndex = 5;
            this.label2.Text = "Total";
            this.label2.Visible = false;
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(255, 192, 128);
            this.CmdEND.Dock = System.Windows.Forms.DockStyle.Right;
            this.CmdEND.Location = new System.Drawing.Point(642, 0);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 37);
            this.CmdEND.TabIndex = 4;
            this.CmdEND.Text = "END";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.listView1);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel3.Location = new System.Drawing.Point(0, 68);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(717, 369);
            this.panel3.TabIndex = 7;
            // 
            // listView1
            // 
            this.listView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listView1.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.listView1.FullRowSelect = true;
            this.listView1.GridLines = true;
            this.listView1.Location = new System.Drawing.Point(0, 0);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(717, 369);
            this.listView1.TabIndex = 3;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            // 
            // MenuExcel
            // 
            this.MenuExcel.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuExcelOut});
            this.MenuExcel.Name = "MenuExcel";
            this.MenuExcel.Size = new System.Drawing.Size(45, 20);
            this.MenuExcel.Text = "Excel";
            // 
            // MenuExcelOut
            // 
            this.MenuExcelOut.Name = "MenuExcelOut";
            this.MenuExcelOut.Size = new System.Drawing.Size(152, 22);
            this.MenuExcelOut.Text = "Excel Out";
            this.MenuExcelOut.Click += new System.EventHandler(this.MenuExcelOut_Click);
            // 
            // FormDisplayA
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(717, 474);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "FormDisplayA";
            this.Text = "FormDisplay";
            this.Load += new System.EventHandler(this.FormDisplay_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel3.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem MenuItemMenu;
        private System.Windows.Forms.ToolStripMenuItem MenuItemPrint;
        private System.Windows.Forms.ToolStripMenuItem MenuItemEND;
        private System.Windows.Forms.ToolStripMenuItem MenuPrinterSET;
        private System.Windows.Forms.ToolStripMenuItem MenuPageSET;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintGO;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintPreView;
        private System.Windows.Forms.PageSetupDialog pageSetupDialog1;
        private System.Windows.Forms.PrintDialog printDialog1;
        private System.Drawing.Printing.PrintDocument printDocument1;
        private System.Windows.Forms.PrintPreviewDialog printPreviewDialog1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox tbFlnm;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.ListView listView1;
        private System.Windows.Forms.ToolStripMenuItem MenuSet;
        private System.Windows.Forms.ToolStripMenuItem MenuSetColumnWidth;
        private System.Windows.Forms.ToolStripMenuItem MenuSetColumnWidthA;
        private System.Windows.Forms.TextBox tbTotal;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ToolStripMenuItem MenuExcel;
        private System.Windows.Forms.ToolStripMenuItem MenuExcelOut;
    }
}
