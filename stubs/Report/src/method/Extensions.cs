// Stand-in for the report library (jp.co.systembase.report.method, .operator, .textformatter,
// .elementpreprocessor): the interfaces of the expression methods and operators, text formatters
// and element preprocessors that a program or an extension plugs in.
using System.Collections.Generic;
using jp.co.systembase.report.component;
using jp.co.systembase.report.expression;

namespace jp.co.systembase.report.method
{
    public interface IMethod
    {
        object Exec(Evaluator evaluator, string param, string scope, string unit);
        Report.EEvalContext GetAvaliableContext();
    }
}

namespace jp.co.systembase.report.@operator
{
    public interface IOperator
    {
        object Exec(Evaluator evaluator, List<IExpression> @params);
    }
}

namespace jp.co.systembase.report.textformatter
{
    public interface ITextFormatter
    {
        string Format(object v, ElementDesign design);
    }

    /// <summary>Numbers and dates by the element's "format" (a .NET format string), else as text.</summary>
    public class DefaultTextFormatter : ITextFormatter
    {
        public string Format(object v, ElementDesign design)
        {
            if (v == null) return null;
            var f = design?.Get("format") as string;
            if (f != null && v is System.IFormattable fm) return fm.ToString(f, null);
            return v.ToString();
        }
    }
}

namespace jp.co.systembase.report.elementpreprocessor
{
    public interface IElementPreprocessor
    {
        object DoProcess(Evaluator evaluator, ElementDesign design);
    }
}
