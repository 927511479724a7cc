/*
 * Loads a past-year version of the per-grade enrollment and assessment table from a CSV file into
 * SQLite. CsvReader fills _dataList, CreateColumn gives the 36 expected column names, and
 * CreateSQL turns one 36-field row into an INSERT stamped with a year taken from ClsCommon rather
 * than from the row. DBDelete removes rows whose Seireki is below the year ClsCommon returns for
 * the true flag. These methods are overrides of AbstractConvert hooks. All database work goes
 * through ClsDbSql on a connection to Ini.ClsStaticDB.StaticDB.
 */
using System.Collections;
using System.Data.SQLite;
using System.Windows.Forms;
using NorriTra.CSV;
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 過年度用調定表
    /// </summary>
    public class ConvChouteiL : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvChouteiL(ClsParameter param) : base(param)
        {
        }

        /*--------------------------------------------*/
        /* 配列を作成                                 */
        /*--------------------------------------------*/
        protected override void CreateColumn()
        {
            // カラム数が36件
            columns = new [] {    
                                "学年",                 //0
                                "調定月",               //1
                                "月",                   //2
                                "在籍人数",            //3
                                "調定現員",            //4
                                "当初人員",            //5
                                "転入人数",            //6
                                "転入人数(延)",        //7
                                "編入人数",            //8
                                "編入人数(延)",        //9
                                "転(入)籍人数",      //10
                                "転(入)籍人数(延)", //11
                                "転出人数",            //12
                                "転出人数(延)",        //13
                                "退学人数",            //14
                                "退学人数(延)",        //15
                                "除籍人数",            //16
                                "除籍人数(延)",        //17
                                "転(出)籍人数",      //18
                                "転(出)籍人数(延)", //19
                                "休学人数",            //20
                                "休学人数(延)",        //21
                                "復学人数",            //22
                                "復学人数(延)",        //23
                                "減免人数",            //24
                                "減免人数(延)",        //25
                                "月末集計",            //26
                                "月末在籍数",          //27
                                "月末調定現員",        //28
                                "調定人数",            //29
                                "調定人員(延)",        //30
                                "調定額",              //31
                                "収入済額",            //32
                                "収入未済人数",        //33
                                "収入未済金額",        //34
                                "備考"                 //35
            };
        }

        /*--------------------------------------------*/
        /* CSVデータを_dataListにセット               */
        /*--------------------------------------------*/
        protected override void CsvReader()
        {
            // ファイルが無い時
            if (System.IO.File.Exists(_param.CsvPathAndFileName) == false)
            {
                // When the CSV file is absent, _dataList is set to a non-null list holding one row
                // with the single field "dummy". The method then returns before any read is
                // attempted.
                string[] strLine = new[]{"dummy"};
                _dataList = new ArrayList {strLine};
                return;
            }
            // Otherwise the whole file is read by ClsCsv.FileReadEx with the true argument as
            // written, and the result replaces whatever _dataList held before.
            _dataList = ClsCsv.FileReadEx(_param.CsvPathAndFileName, true);
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // 西暦年度
            int todaySeirekiNendo = ClsCommon.GetTodaySeirekiNendo(false);

            // インサート文作成
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            // The column list and the VALUES list are paired by position: the Nth name takes the
            // Nth appended value. Adding, removing or reordering a column means changing both
            // lists together. The table comes from _param.TableName, so this one class serves any
            // of the CyoteiHyo01 to 04 tables that ConvertFactory maps to it.
            strSql.Append("Insert into " + _param.TableName + " ( ");
            // Seireki has no CSV field. It comes first so the run's year can be filled in from
            // ClsCommon, and every CSV field then shifts one position to the right.
            strSql.Append("  Seireki ");                          // 1.西暦年
            strSql.Append(" ,Gakunen ");                          // 2.学年
            strSql.Append(" ,CyoteiTuki ");                       // 3.調定月
            strSql.Append(" ,Month ");                            // 4.月
            strSql.Append(" ,ZaisekiSu ");                        // 5.在籍人数     
            strSql.Append(" ,CyoteiGenSu ");                      // 6.調定現員
            strSql.Append(" ,TousyoSu ");                         // 7.当初人員
            strSql.Append(" ,TennyuSu ");                         // 8.転入人数
            strSql.Append(" ,TennyuNobeSu ");                     // 9.転入人数延
            strSql.Append(" ,HennyuSu ");                         //10.編入人数
            strSql.Append(" ,HennyuNobeSu ");                     //11.編入人数延
            strSql.Append(" ,TennyuSekiSu ");                     //12.転(入)籍数
            strSql.Append(" ,TennyuSekiNobeSu ");                 //13.転籍数(延)
            strSql.Append(" ,TensyutuSu ");                       //14.転出人数
            strSql.Append(" ,TensytuNobeSu ");                    //15.転出人数延
            strSql.Append(" ,TaigakuSu ");                        //16.退学人数
            strSql.Append(" ,TaigakuNobeSu ");                    //17.退学人数延
            strSql.Append(" ,JosekiSu ");                         //18.除籍人数
            strSql.Append(" ,JosekiNobeSu ");                     //19.除籍人数延
            strSql.Append(" ,TensyutuSekiSu ");                   //20.転出籍人数(ていしゅつせき) 
            strSql.Append(" ,TensyutuSekiNobeSu ");               //21.転出籍人数延(ていしゅつせき延)
            strSql.Append(" ,KyugakuSu ");                        //22.休学人数   
            strSql.Append(" ,KyugakuNobeSu ");                    //23.休学人数延
            strSql.Append(" ,FukugakuSu ");                       //24.復学人数
            strSql.Append(" ,FukugakuNobeSu ");                   //25.復学人数延
            strSql.Append(" ,GenmenSu ");                         //26.減免人数
            strSql.Append(" ,GenmenNobeSu ");                     //27.減免人数延 
            strSql.Append(" ,GetumatuSUM ");                      //28.月末集計
            strSql.Append(" ,GetumatuZaiseki ");                  //29.月末在籍人数
            strSql.Append(" ,GetumatuCyotei ");                   //30.月末調定人数  
            strSql.Append(" ,CyoteiSu ");                         //31.調定人数                
            strSql.Append(" ,CyoteiNobeSu ");                     //32.調定人員延
            strSql.Append(" ,CyoteiGaku ");                       //33.調定金額     
            strSql.Append(" ,SyunyuZumi ");                       //34.収入済金額    
            strSql.Append(" ,SyunyuMisaiSu ");                    //35.収入未済人数 
            // SQLite matches column names without regard to case, so the lower-case leading letter
            // here still names the same column as any upper-case spelling.
            strSql.Append(" ,syunyuMisaiGaku ");                  //36.収入未納金額  
            // Biko is the only column filled with escaped text; the other 36 columns take integers
            // or the output of NullOrInt.
            strSql.Append(" ,Biko ");                             //37.備考 

            //-----------------値  ---
            strSql.Append("    )Values( ");
            // The year comes from GetTodaySeirekiNendo(false), not from the row, and is appended
            // without quotes. Every row of a run therefore gets the same Seireki. DBDelete calls
            // the same helper with true, and its Seireki < filter compares against that result,
            // not this one.
            strSql.Append(todaySeirekiNendo);                                       //1.西暦年
            // Fields 0 to 34 each pass through ClsCommon.NullOrInt, and field 35 passes through
            // SqlEescape. The row must have at least 36 entries, because line[35] is indexed
            // directly and a shorter array throws IndexOutOfRangeException.
            strSql.Append("," + ClsCommon.NullOrInt(line[0]));                      //2.学年
            strSql.Append("," + ClsCommon.NullOrInt(line[1]));                      //3.調定月
            strSql.Append("," + ClsCommon.NullOrInt(line[2]));                      //4.月
            strSql.Append("," + ClsCommon.NullOrInt(line[3]));                      //5.在籍人数 
            strSql.Append("," + ClsCommon.NullOrInt(line[4]));                      //6.調定現員
            strSql.Append("," + ClsCommon.NullOrInt(line[5]));                      //7.当初人員
            strSql.Append("," + ClsCommon.NullOrInt(line[6]));                      //8.転入人数
            strSql.Append("," + ClsCommon.NullOrInt(line[7]));                      //9.転入人数延
            strSql.Append("," + ClsCommon.NullOrInt(line[8]));                      //10.編入人数 
            strSql.Append("," + ClsCommon.NullOrInt(line[9]));                      //11.編入人数延
            strSql.Append("," + ClsCommon.NullOrInt(line[10]));                     //12.転(入)籍数
            strSql.Append("," + ClsCommon.NullOrInt(line[11]));                     //13.転(入)籍数(延)    
            strSql.Append("," + ClsCommon.NullOrInt(line[12]));                     //14.転出人数           
            strSql.Append("," + ClsCommon.NullOrInt(line[13]));                     //15.転出人数延              
            strSql.Append("," + ClsCommon.NullOrInt(line[14]));                     //16.退学人数             
            strSql.Append("," + ClsCommon.NullOrInt(line[15]));                     //17.退学人数延              
            strSql.Append("," + ClsCommon.NullOrInt(line[16]));                     //18.除籍人数            
            strSql.Append("," + ClsCommon.NullOrInt(line[17]));                     //19.除籍人数延              
            strSql.Append("," + ClsCommon.NullOrInt(line[18]));                     //20.転出籍人数         
            strSql.Append("," + ClsCommon.NullOrInt(line[19]));                     //21.転出籍人数延    
            strSql.Append("," + ClsCommon.NullOrInt(line[20]));                     //22.休学人数          
            strSql.Append("," + ClsCommon.NullOrInt(line[21]));                     //23.休学人数延   
            strSql.Append("," + ClsCommon.NullOrInt(line[22]));                     //24.復学人数      
            strSql.Append("," + ClsCommon.NullOrInt(line[23]));                     //25.復学人数延               
            strSql.Append("," + ClsCommon.NullOrInt(line[24]));                     //26.減免人数        
            strSql.Append("," + ClsCommon.NullOrInt(line[25]));                     //27.減免人数延      
            // Value indices run one behind the numbered column comments because Seireki holds
            // position 1. For example, column 28 GetumatuSUM takes line[26], the month-end total
            // field.
            strSql.Append("," + ClsCommon.NullOrInt(line[26]));                     //28.月末集計 
            strSql.Append("," + ClsCommon.NullOrInt(line[27]));                     //29.月末在籍人数   
            strSql.Append("," + ClsCommon.NullOrInt(line[28]));                     //30.月末調定人数    
            strSql.Append("," + ClsCommon.NullOrInt(line[29]));                     //31.調定人数 
            strSql.Append("," + ClsCommon.NullOrInt(line[30]));                     //32.調定人員延 
            strSql.Append("," + ClsCommon.NullOrInt(line[31]));                     //33.調定金額		  
            strSql.Append("," + ClsCommon.NullOrInt(line[32]));                     //34.収入済金額  
            strSql.Append("," + ClsCommon.NullOrInt(line[33]));                     //35.収入未済人数
            strSql.Append("," + ClsCommon.NullOrInt(line[34]));                     //36.収入未納金額
            strSql.Append("," + ClsDbSql.SqlEescape(line[35]));                     //37.備考        
            strSql.Append(")");

            return strSql.ToString();
        }

        /*--------------------------------------------*/
        /* 既存データの削除処理                       */
        /*                                            */
        /*--------------------------------------------*/
        protected override bool DBDelete()
        {
            // 西暦年度
            int SeirekiNendo = ClsCommon.GetTodaySeirekiNendo(true);
            // Deletes every row whose Seireki is strictly below the year returned by
            // GetTodaySeirekiNendo(true). If the helper returns N, rows stamped N-1 and earlier
            // are removed, and rows for N and later years stay.
            string sql = "Delete from " + _param.TableName;
            sql += " where Seireki < " + SeirekiNendo;

            // flg starts true and only the catch sets it to false. The return value therefore
            // tells the caller whether the delete reached Commit without an exception.
            bool flg = true;
            // ClsDbSql receives the statement both here and again in UPDATE_Tran below. The
            // connection is attached through pConn before Open is called.
            ClsDbSql cDbSql = new ClsDbSql(sql);
            // The using disposes the SQLiteConnection after the finally block has already run
            // Close on the ClsDbSql wrapper.
            using (SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection())
            {
                try
                {
                    // The connection string holds only the Data Source path from
                    // Ini.ClsStaticDB.StaticDB. It must be set before cDbSql.Open uses the
                    // connection.
                    conn.ConnectionString = "Data Source=" + Ini.ClsStaticDB.StaticDB;
                    cDbSql.pConn = conn;
                    cDbSql.Open();
                    cDbSql.CreateCommand();
                    // Begin, UPDATE_Tran and Commit run the delete inside one transaction. If
                    // UPDATE_Tran throws, Commit is skipped and control passes to the catch.
                    cDbSql.Begin();
                    cDbSql.UPDATE_Tran(sql);
                    cDbSql.Commit();
                }
                catch (System.Exception ex)
                {
                    // 失敗
                    System.Windows.Forms.MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // The error is shown in a message box naming TableNameAlias and is not
                    // rethrown. The caller sees only the false result.
                    flg = false;
                }
                finally
                {
                    // Close runs whether or not the delete succeeded.
                    cDbSql.Close();
                }
            }
            return flg;
        }
    }
}
