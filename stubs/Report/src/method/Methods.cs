// Stand-in for the report library (jp.co.systembase.report.method): the methods that the library
// brings ("sum", "count", "global", "page"), as plain readers of the report's data and scopes.
using System;
using jp.co.systembase.report.component;

namespace jp.co.systembase.report.method
{
    /// <summary>The total of a data field over all records.</summary>
    public class SumMethod : IMethod
    {
        public object Exec(Evaluator evaluator, string param, string scope, string unit)
        {
            var ds = evaluator.Content?.ParentGroups.Report.DataSource;
            decimal sum = 0;
            if (ds != null)
                for (int i = 0; i < ds.Size(); i++)
                    if (ds.Get(i, param) is object v && decimal.TryParse(Convert.ToString(v), out var d)) sum += d;
            return sum;
        }
        public Report.EEvalContext GetAvaliableContext() => Report.EEvalContext.CONTENT;
    }

    /// <summary>The number of records.</summary>
    public class CountMethod : IMethod
    {
        public object Exec(Evaluator evaluator, string param, string scope, string unit) =>
            evaluator.Content?.ParentGroups.Report.DataSource?.Size() ?? 0;
        public Report.EEvalContext GetAvaliableContext() => Report.EEvalContext.CONTENT;
    }

    /// <summary>A value of the report's global scope.</summary>
    public class GlobalMethod : IMethod
    {
        public object Exec(Evaluator evaluator, string param, string scope, string unit)
        {
            var g = evaluator.Content?.ParentGroups.Report.GlobalScope;
            return g != null && param != null && g.TryGetValue(param, out var v) ? v : null;
        }
        public Report.EEvalContext GetAvaliableContext() => Report.EEvalContext.ANY;
    }

    /// <summary>A value of the page's scope; the plain scan has no page at evaluation, so none.</summary>
    public class PageMethod : IMethod
    {
        public object Exec(Evaluator evaluator, string param, string scope, string unit) => null;
        public Report.EEvalContext GetAvaliableContext() => Report.EEvalContext.PAGE;
    }
}
