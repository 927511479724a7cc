/*
 * Lets the user pick a backup database file and restore it over the application's database. On
 * load, the form fixes its size and reads a start folder from FolderName.xml. The browse button
 * opens a file dialog, shows the chosen file's dates, and enables restore only when
 * ClsBackupRestore.DB_Check accepts the file. Restore runs from the button, F5 or Enter, and
 * validates again before calling ClsBackupRestore.Restore with StaticDB.DBPathName as the target.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Text.RegularExpressions;

namespace PrjStaff2.BackupRestore
{
    public class FormRestore : Form
    {
        /// <summary>
        /// Null until FormRestore_Load reads FolderName.xml; Cmd_OpenFile_Click tests it to pick
        /// the dialog's start folder.
        /// </summary>
        private FormRestore.xmlFolderName savedFolder;
        private IContainer components;
        private TableLayoutPanel tableLayoutPanel1;
        private Button Cmd_OpenFile;
        private Label label1;
        private TextBox tb_FileName;
        private Label lbl_Title;
        private Button Cmd_Enter;
        private Button Cmd_Close;
        private Label label2;
        private Label lb_FileDate;
        private Label label4;

        #region

        public FormRestore() => this.InitializeComponent();

        /// <summary>
        /// Sees keys before the focused control because KeyPreview is set. F5 calls the handler
        /// directly even when the button is disabled, so Cmd_Enter_Click repeats all validation
        /// itself.
        /// </summary>
        private void FormBackup_KeyDown( object sender, KeyEventArgs e )
        {
            // F5 　復元処理
            // F10 　閉じる処理
            switch ( e.KeyCode )
            {
                case Keys.F5:
                    Cmd_Enter_Click( null, null );
                    break;
                case Keys.F10:
                    Cmd_Close_Click( null, null );
                    break;
            }
        }

        [System.Security.Permissions.UIPermission( System.Security.Permissions.SecurityAction.Demand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows )]
        protected override bool ProcessDialogKey( Keys keyData )
        {
            // Only plain or Shift+Enter is handled here; Ctrl or Alt combinations go to the base
            // class.
            if ( ( keyData & Keys.KeyCode ) == Keys.Return && ( keyData & ( Keys.Control | Keys.Alt ) ) == 0 )
            {
                Control activeControl = this.ActiveControl;
                if ( activeControl == null )
                    return true;
                switch ( activeControl.Name )
                {
                    case "Cmd_Enter":
                        Cmd_Enter_Click( activeControl, null );
                        return false;
                    case "Cmd_Close":
                        Cmd_Close_Click( activeControl, null );
                        return false;
                    default:
                        // On any other control, Enter acts like Tab and Shift+Enter like
                        // Shift+Tab; the key is consumed.
                        this.ProcessTabKey( ( keyData & Keys.Shift ) != Keys.Shift );
                        return true;
                }
            }
            return base.ProcessDialogKey( keyData );
        }

        /// <summary>
        /// Rewrites any run of leading backslashes as exactly four, e.g. \\srv\a.bak becomes
        /// \\\\srv\a.bak; other paths are returned unchanged. Only the existence check uses the
        /// result; DB_Check and Restore get the text as typed.
        /// </summary>
        private string NetworkPathCovert( string strVal )
        {
            if ( Regex.IsMatch( strVal, "^\\\\+" ) )
            {
                return "\\\\\\\\" + Regex.Replace( strVal, "^\\\\+", "" );
            }
            return strVal;
        }

        private void FormRestore_Load( object sender, EventArgs e )
        {
            // フォームの大きさを固定する
            this.MaximumSize = this.Size;
            // Equal minimum and maximum sizes stop resizing.
            this.MinimumSize = this.Size;

            // フォームに影をつける
            ClsFormCommon.Make_Shadows( this );

            // XMLファイルからフォルダパス名を取得する
            string filename = Application.StartupPath + "\\FolderName.xml";
            // Without the XML file savedFolder stays null, and the file dialog opens in the Personal
            // folder.
            if ( File.Exists( filename ) )
            {
                XmlSerializer xmlSerializer = new XmlSerializer( typeof( FormRestore.xmlFolderName ) );
                StreamReader streamReader = new StreamReader( filename, new UTF8Encoding( false ) );
                this.savedFolder = ( FormRestore.xmlFolderName ) xmlSerializer.Deserialize( streamReader );
                streamReader.Close();
            }
        }

        private void Cmd_Enter_Click( object sender, EventArgs e )
        {
            // Checks run in order: empty text, missing file, invalid database; each failure shows
            // a message and skips Restore.
            if ( string.IsNullOrWhiteSpace( this.tb_FileName.Text ) )
            {
                MessageBox.Show( "ファイル名を指定してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
            }
            else if ( !File.Exists( this.NetworkPathCovert( this.tb_FileName.Text ) ) )
            {
                MessageBox.Show( "ファイルが見つかりません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
            }
            else if ( !ClsBackupRestore.DB_Check( this.tb_FileName.Text ) )
            {
                MessageBox.Show( "指定されたファイルは、\n職員システムのデータベースとして有効ではありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
            }
            else
                ClsBackupRestore.Restore( PrjStaff2.Ini.StaticDB.DBPathName, this.tb_FileName.Text );
        }

        private void Cmd_Close_Click( object sender, EventArgs e ) => this.Close();

        private void Cmd_OpenFile_Click( object sender, EventArgs e )
        {
            // Without a saved folder the dialog starts in the Personal folder.
            OpenFileDialog openFileDialog = new OpenFileDialog()
            {
                InitialDirectory = this.savedFolder == null ? Environment.GetFolderPath( Environment.SpecialFolder.Personal ) : this.savedFolder.Folder_Path,
                Filter = "バックアップファイル(*.bak)|*.bak|ファイル(*.db)|*.db",
                Title = "バックアップされたデータベースファイルを指定してください。",
                CheckFileExists = true,
                CheckPathExists = true,
                DefaultExt = "*.bak",
                Multiselect = false,
                RestoreDirectory = true
            };
            if ( openFileDialog.ShowDialog() != DialogResult.OK )
                return;
            // Setting Text raises tb_FileName_TextChanged, which writes lb_FileDate first; both
            // branches below then overwrite that label.
            this.tb_FileName.Text = openFileDialog.FileName;
            if ( ClsBackupRestore.DB_Check( this.tb_FileName.Text ) )
            {
                this.lb_FileDate.Text = "作成日：" + File.GetCreationTime( this.tb_FileName.Text ).ToWarekiDateString() + "\n更新日：" + File.GetLastWriteTime( this.tb_FileName.Text ).ToWarekiDateString();
                this.Cmd_Enter.Enabled = true;
            }
            else
            {
                this.lb_FileDate.Text = "職員システムのデータベースとして有効ではありません。";
                this.Cmd_Enter.Enabled = false;
            }
        }

        /// <summary>
        /// Runs when Cmd_OpenFile_Click sets the path, because the box is read-only.
        /// </summary>
        private void tb_FileName_TextChanged( object sender, EventArgs e )
        {
            if ( File.Exists( this.tb_FileName.Text ) )
                this.lb_FileDate.Text = File.GetCreationTime( this.tb_FileName.Text ).ToWarekiDateString() + "に作成されています。更新日は、" + File.GetLastWriteTime( this.tb_FileName.Text ).ToWarekiDateString() + "です。";
            else
                this.lb_FileDate.Text = "ファイルが見つかりません。";
        }

        #endregion

        protected override void Dispose( bool disposing )
        {
            if ( disposing && this.components != null )
                this.components.Dispose();
            base.Dispose( disposing );
        }

        /// <summary>
        /// KeyPreview lets FormBackup_KeyDown see F5 and F10 first. tb_FileName is read-only, so a
        /// path arrives only through the file dialog.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager( typeof( FormRestore ) );
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.label1 = new Label();
            this.tb_FileName = new TextBox();
            this.Cmd_OpenFile = new Button();
            this.label2 = new Label();
            this.lb_FileDate = new Label();
            this.label4 = new Label();
            this.lbl_Title = new Label();
            this.Cmd_Enter = new Button();
            this.Cmd_Close = new Button();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add( new ColumnStyle( SizeType.Absolute, 154F ) );
            this.tableLayoutPanel1.ColumnStyles.Add( new ColumnStyle( SizeType.Percent, 100F ) );
            this.tableLayoutPanel1.ColumnStyles.Add( new ColumnStyle( SizeType.Absolute, 76F ) );
            this.tableLayoutPanel1.Controls.Add( this.label1, 0, 2 );
            this.tableLayoutPanel1.Controls.Add( this.tb_FileName, 1, 2 );
            this.tableLayoutPanel1.Controls.Add( this.Cmd_OpenFile, 2, 2 );
            this.tableLayoutPanel1.Controls.Add( this.label2, 0, 0 );
            this.tableLayoutPanel1.Controls.Add( this.lb_FileDate, 1, 4 );
            this.tableLayoutPanel1.Controls.Add( this.label4, 0, 4 );
            this.tableLayoutPanel1.Location = new Point( 110, 92 );
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 5;
            this.tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, 27F ) );
            this.tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, 18F ) );
            this.tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, 27F ) );
            this.tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, 20F ) );
            this.tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, 20F ) );
            this.tableLayoutPanel1.Size = new Size( 581, 149 );
            this.tableLayoutPanel1.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.BackColor = Color.Navy;
            this.label1.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.label1.ForeColor = Color.White;
            this.label1.Location = new Point( 0, 48 );
            this.label1.Margin = new Padding( 0, 3, 1, 1 );
            this.label1.Name = "label1";
            this.label1.Size = new Size( 153, 23 );
            this.label1.TabIndex = 1;
            this.label1.Text = "ファイル名";
            this.label1.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // tb_FileName
            // 
            this.tb_FileName.BackColor = Color.White;
            this.tb_FileName.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.tb_FileName.Location = new Point( 157, 48 );
            this.tb_FileName.Name = "tb_FileName";
            this.tb_FileName.ReadOnly = true;
            this.tb_FileName.Size = new Size( 345, 23 );
            this.tb_FileName.TabIndex = 2;
            this.tb_FileName.TextChanged += new EventHandler( this.tb_FileName_TextChanged );
            // 
            // Cmd_OpenFile
            // 
            this.Cmd_OpenFile.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.Cmd_OpenFile.Location = new Point( 505, 45 );
            this.Cmd_OpenFile.Margin = new Padding( 0 );
            this.Cmd_OpenFile.Name = "Cmd_OpenFile";
            this.Cmd_OpenFile.Size = new Size( 75, 27 );
            this.Cmd_OpenFile.TabIndex = 3;
            this.Cmd_OpenFile.TabStop = false;
            this.Cmd_OpenFile.Text = "参照";
            this.Cmd_OpenFile.UseVisualStyleBackColor = true;
            this.Cmd_OpenFile.Click += new EventHandler( this.Cmd_OpenFile_Click );
            // 
            // label2
            // 
            this.tableLayoutPanel1.SetColumnSpan( this.label2, 3 );
            this.label2.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.label2.Location = new Point( 3, 0 );
            this.label2.Name = "label2";
            this.label2.Size = new Size( 575, 27 );
            this.label2.TabIndex = 0;
            this.label2.Text = "データベースの復元を行います。バックアップファイルを指定してください。";
            this.label2.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lb_FileDate
            // 
            this.lb_FileDate.BackColor = Color.White;
            this.lb_FileDate.BorderStyle = BorderStyle.FixedSingle;
            this.tableLayoutPanel1.SetColumnSpan( this.lb_FileDate, 2 );
            this.lb_FileDate.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.lb_FileDate.Location = new Point( 157, 92 );
            this.lb_FileDate.Name = "lb_FileDate";
            this.lb_FileDate.Size = new Size( 421, 52 );
            this.lb_FileDate.TabIndex = 5;
            this.lb_FileDate.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // label4
            // 
            this.label4.BackColor = Color.Navy;
            this.label4.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.label4.ForeColor = Color.White;
            this.label4.Location = new Point( 0, 95 );
            this.label4.Margin = new Padding( 0, 3, 1, 1 );
            this.label4.Name = "label4";
            this.label4.Size = new Size( 153, 23 );
            this.label4.TabIndex = 4;
            this.label4.Text = "ファイル情報";
            this.label4.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lbl_Title
            // 
            this.lbl_Title.BackColor = Color.MidnightBlue;
            this.lbl_Title.Font = new Font( "MS UI Gothic", 15.75F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.lbl_Title.ForeColor = SystemColors.Window;
            this.lbl_Title.Location = new Point( 12, 9 );
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new Size( 776, 36 );
            this.lbl_Title.TabIndex = 0;
            this.lbl_Title.Text = "リストア";
            this.lbl_Title.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // Cmd_Enter
            // 
            this.Cmd_Enter.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.Cmd_Enter.Location = new Point( 582, 288 );
            this.Cmd_Enter.Name = "Cmd_Enter";
            this.Cmd_Enter.Size = new Size( 100, 32 );
            this.Cmd_Enter.TabIndex = 2;
            this.Cmd_Enter.Text = "復元 (F5)";
            this.Cmd_Enter.UseVisualStyleBackColor = true;
            this.Cmd_Enter.Click += new EventHandler( this.Cmd_Enter_Click );
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new Font( "MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ( byte ) 128 );
            this.Cmd_Close.Location = new Point( 688, 288 );
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new Size( 100, 32 );
            this.Cmd_Close.TabIndex = 3;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new EventHandler( this.Cmd_Close_Click );
            // 
            // FormRestore
            // 
            this.AutoScaleDimensions = new SizeF( 96F, 96F );
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size( 800, 332 );
            this.Controls.Add( this.tableLayoutPanel1 );
            this.Controls.Add( this.lbl_Title );
            this.Controls.Add( this.Cmd_Enter );
            this.Controls.Add( this.Cmd_Close );
            this.Icon = ( Icon ) resources.GetObject( "$this.Icon" );
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormRestore";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "リストア";
            this.Load += new EventHandler( this.FormRestore_Load );
            this.KeyDown += new KeyEventHandler( this.FormBackup_KeyDown );
            this.tableLayoutPanel1.ResumeLayout( false );
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout( false );
        }

        /// <summary>
        /// XmlSerializer needs this public parameterless constructor and fills the public
        /// Folder_Path field.
        /// </summary>
        public class xmlFolderName
        {
            public string Folder_Path;

            public xmlFolderName()
            {
            }
        }
    }
}
