/*
 * Dialog that copies every file of a data folder into a backup folder and keeps the subfolder
 * layout. The two folder paths live in fields; SetData mirrors them into the text boxes and
 * GetData reads them back. They are kept between runs in BackUp.SET through ClsSystem. On Load the
 * saved paths are shown, and on Execute the box contents are read and saved, then the copy runs
 * and the form is disposed.
 */
using System;
using System.Windows.Forms;

using System.Collections;
using System.IO;

using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.BackUp
{
    public partial class FormBackUp : Form
    {
        /// <summary>
        /// Settings file passed to ClsSystem; it holds two strings, the data path first and the
        /// backup path second.
        /// </summary>
        string strDataFlnm = "BackUp.SET";
        string strDataPath = "";
        string strBkupPath = "";

        public FormBackUp()
        {
            InitializeComponent();
        }

        private void CmdRefA_Click(object sender, EventArgs e)
        {
            // Seeding SelectedPath opens the browser at the folder already chosen.
            folderBrowserDialog1.SelectedPath = strDataPath;
            if( folderBrowserDialog1.ShowDialog()==DialogResult.OK )
            {
                strDataPath = folderBrowserDialog1.SelectedPath.ToString();
                SetData();
            }
        }

        private void CmdRefB_Click(object sender, EventArgs e)
        {
            folderBrowserDialog2.SelectedPath = strBkupPath;
            if (folderBrowserDialog2.ShowDialog() == DialogResult.OK)
            {
                strBkupPath = folderBrowserDialog2.SelectedPath.ToString();
                SetData();
            }
        }

        private void CmdOK_Click(object sender, EventArgs e)
        {
            // GetData must come first so that text typed into the boxes, not only folders picked
            // in the browser, is what gets saved and used. The settings are written before the
            // copy, so they persist even if the copy throws.
            GetData();
            DataSave();
            this.BackUp();

            this.Dispose();
        }

        private void CmdEND_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }

        private void FormBackUp_Load(object sender, EventArgs e)
        {
            DataLoad();
            SetData();
        }

        void SetData()
        {
            tbDataFolder.Text = strDataPath;
            tbBkUpFolder.Text = strBkupPath;
        }

        void GetData()
        {
            strDataPath = tbDataFolder.Text;
            strBkupPath = tbBkUpFolder.Text;
        }

        //
        //■バックアップ設定データの保存
        //
        void DataSave()
        {
            ArrayList fData = new ArrayList();
            // DataLoad reads the values back by position, so this order must match indexes 0 and 1
            // there.
            fData.Add(strDataPath);
            fData.Add(strBkupPath);
            ClsSystem.PutStringData(strDataFlnm, fData);
        }

        //
        //■バックアップ設定データのロード
        //
        void DataLoad()
        {
            ArrayList fData = ClsSystem.GetStringData(strDataFlnm);
            // No settings file yet (first use): the form opens empty.
            if (fData == null) return;
            strDataPath = (string)fData[0];
            strBkupPath = (string)fData[1];
            SetData();
        }

        //
        //■バックアップの実行
        //
        void BackUp()
        {
            ArrayList fLst = new ArrayList();
            ClsFileList GetF = new ClsFileList();

            //■フォルダー内のファイル一覧
            if (Directory.Exists(strDataPath))
            {
                // fLst is filled only when the data folder exists; otherwise it stays empty and
                // nothing is copied, though the backup folder is still created below.
                fLst = GetF.GetFileList(strDataPath);
            }

            // With no backup folder the method returns before creating or copying anything.
            if (String.IsNullOrEmpty(strBkupPath))
            {
                return;
            }

            //■バックアップフォルダーがなければ作成
            if (!Directory.Exists(strBkupPath))
            {
                Directory.CreateDirectory(strBkupPath);
            }

            int lng = fLst.Count;
            // Maximum is the file count and Value takes each loop index; with zero files the loop
            // is skipped.
            progressBar1.Maximum = lng;
            for (int idx = 0; idx < lng; idx=idx+1)
            {
                string strFlnmA = (string)fLst[idx];
                // The target name is built by text substitution: data folder C:\Data, backup
                // folder D:\Bk and file C:\Data\sub\a.txt give D:\Bk\sub\a.txt. String.Replace is
                // case-sensitive and replaces every occurrence.
                string strFlnmB = strFlnmA.Replace(strDataPath, strBkupPath);

                // Creates the target file's folder so that nested subfolders exist before
                // File.Copy runs.
                string strPath = ClsFlnmData.GetPath(strFlnmB);
                if (!Directory.Exists(strPath))
                {
                    Directory.CreateDirectory(strPath);
                }

                // Existing backup files are overwritten. An exception here ends the loop and
                // leaves CmdOK_Click before Dispose.
                File.Copy(strFlnmA, strFlnmB, true);

                progressBar1.Value = idx;
            }
        }
    }
}
