/*
 * Reports report-engine errors by printing the exception type name and message to standard output;
 * the expression and design arguments are ignored.
 */
using System;
using jp.co.systembase.report;
using jp.co.systembase.report.component;
namespace PrjStudent.Print
{
    public class MyReportLogger : IReportLogger
    {
        public void EvaluateError(string exp, EvalException ex)
        {
            Console.Out.WriteLine(ex.GetType().ToString() + " : " + ex.Message);
        }

        public void ElementRenderingError(ContentDesign contentDesign, ElementDesign design, Exception ex)
        {
            Console.Out.WriteLine(ex.GetType().ToString() + " : " + ex.Message);
        }

        /// <summary>
        /// Output matches the other two handlers, so the line alone does not tell which callback
        /// fired.
        /// </summary>
        public void UnknownFieldError(jp.co.systembase.report.data.UnknownFieldException ex)
        {
            Console.Out.WriteLine(ex.GetType().ToString() + " : " + ex.Message);
        }
    }
}
