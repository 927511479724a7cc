/*
 * Report contract: a layout path resolved against the startup folder, the Report object, and a
 * step that copies print data into its global scope once Report is set.
 */
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 帳票：レイアウト（.rrpt）の場所と、印刷データを帳票の GlobalScope に入れる処理
    /// </summary>
    public interface IReport
    {
        string _reportPathName { get; set; }
        string GetReportPathName();
        Report Report { get; set; }
        Report GetReport();
        void CreateGlobalScopeAdd(ClsPrintData printData);
    }
}
