using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Ini;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Collections;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;
using NorriTra.CSV;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 変換クラスの基底。CSV（1行目は見出し）を読み、対象テーブルを削除してから1行ずつ INSERT する。
    /// 002・012 の変換クラスもこのクラスを継承する。
    /// </summary>
    public abstract class AbstractConvert
    {
        protected ClsParameter _param;
        protected string[] columns;
        protected string throughMsg = "";
        protected ArrayList _dataList = new ArrayList();
        protected ClsKekka _objKekka = new ClsKekka();
        protected FrmProgress _prg;
        protected int _insertCnt;
        protected StringBuilder _sb = new StringBuilder();
        protected long _maxId;
        /// <summary>
        /// CreateSQL の文が名前で示すパラメータ（全行で同じ値）
        /// </summary>
        protected SQLiteParameter[] _parameters = new SQLiteParameter[0];

        protected AbstractConvert(ClsParameter param)
        {
            _param = param;
            CreateColumn();
        }

        protected abstract void CreateColumn();

        protected abstract string CreateSQL(string[] line, int index = 0);

        /// <summary>
        /// true を返した行は取り込まない（理由は throughMsg）
        /// </summary>
        protected virtual bool ThroughCondition(string[] line)
        {
            return false;
        }

        protected virtual void CsvReader()
        {
            _dataList = ClsCsv.FileReadEx(_param.CsvPathAndFileName, true);
        }

        protected virtual bool DBDelete()
        {
            ClsDbSql db = new ClsDbSql();
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                try
                {
                    db.pConn = conn;
                    db.Open();
                    db.CreateCommand();
                    db.Begin();
                    db.UPDATE_Tran("Delete from " + _param.TableName);
                    db.Commit();
                    return true;
                }
                catch (Exception ex)
                {
                    _objKekka.LogMsg += _param.TableNameAlias + "削除中にエラーが発生しました。" + Environment.NewLine + ex.Message + Environment.NewLine;
                    return false;
                }
                finally
                {
                    db.Close();
                }
            }
        }

        /// <summary>
        /// 見出し行を除く各行を一つのトランザクションで INSERT する。失敗した行はログに残して次の行へ進む。
        /// </summary>
        protected virtual bool DBInsert()
        {
            bool kekka = true;
            ClsDbSql db = new ClsDbSql();
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                try
                {
                    db.pConn = conn;
                    db.Open();
                    db.CreateCommand();
                    db.Begin();
                    for (int rows = 1; rows < _dataList.Count; rows++)
                    {
                        Application.DoEvents();
                        if (_prg != null && _prg.Canceled)
                        {
                            _objKekka.StrKekka = "キャンセル";
                            break;
                        }
                        string[] line = (string[])_dataList[rows];
                        if (ThroughCondition(line))
                        {
                            _objKekka.ThroughCnt++;
                            _objKekka.LogMsg += throughMsg + " " + CreateMsg(line) + Environment.NewLine;
                            continue;
                        }
                        try
                        {
                            _insertCnt = db.UPDATE_Tran(CreateSQL(line, rows), _parameters);
                            _objKekka.KekkaCnt += _insertCnt;
                            _maxId++;
                        }
                        catch (Exception ex)
                        {
                            kekka = false;
                            _objKekka.LogMsg += _param.TableNameAlias + " " + rows + "行目 エラー対象データ " + CreateMsg(line) + Environment.NewLine + ex.Message + Environment.NewLine;
                        }
                        if (_prg != null) _prg.Value = rows;
                    }
                    db.Commit();
                }
                catch (Exception ex)
                {
                    kekka = false;
                    _objKekka.LogMsg += _param.TableNameAlias + "コンバートにエラーが発生しました。" + Environment.NewLine + ex.ToString() + Environment.NewLine;
                }
                finally
                {
                    db.Close();
                }
            }
            return kekka;
        }

        /// <summary>
        /// ログ用に「見出し=値」を並べる
        /// </summary>
        protected virtual string CreateMsg(string[] line)
        {
            StringBuilder msg = new StringBuilder();
            for (int i = 0; i < line.Length; i++)
            {
                msg.Append((columns != null && i < columns.Length ? columns[i] : i.ToString()) + "=" + line[i] + ",");
            }
            return msg.ToString();
        }

        /// <summary>
        /// 変換を実行し、結果（成功・失敗・キャンセル、件数、ログ）を返す
        /// </summary>
        public ClsKekka EldeniaToDotNetConvert()
        {
            _objKekka.Index = _param.Index;
            try
            {
                CsvReader();
                // CSVが無い（フォルダ・ファイル名の誤り）ときは既存の行を消さない
                if (!System.IO.File.Exists(_param.CsvPathAndFileName)) throw new Exception("CSVファイルが見つかりません。" + _param.CsvPathAndFileName);
            }
            catch (Exception ex)
            {
                _objKekka.StrKekka = "失敗";
                _objKekka.LogMsg += _param.TableNameAlias + " " + ex.Message + Environment.NewLine;
                return _objKekka;
            }
            _objKekka.TaisyoCnt = Math.Max(_dataList.Count - 1, 0);

            _prg = new FrmProgress();
            _prg.lblMsg.Text = _param.TableNameAlias + "をコンバートしています。";
            _prg.ProgressBar.Maximum = Math.Max(_objKekka.TaisyoCnt, 1);
            _prg.Show(_param.ParentForm);
            try
            {
                if (!DBDelete() || !DBInsert())
                {
                    if (_objKekka.StrKekka != "キャンセル") _objKekka.StrKekka = "失敗";
                }
            }
            finally
            {
                if (_prg != null) _prg.Close();
            }
            if (_objKekka.Total == "") _objKekka.Total = _objKekka.KekkaCnt + "/" + (_objKekka.TaisyoCnt - _objKekka.ThroughCnt);
            return _objKekka;
        }
    }
}
