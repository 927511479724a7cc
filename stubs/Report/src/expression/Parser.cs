// Stand-in for the report library (jp.co.systembase.report.expression): reads an expression and
// reports each method reference in it ("key@scope:unit.param", ".param" for a field).
using System.Collections.Generic;
using System.Text.RegularExpressions;
using jp.co.systembase.report.component;
using jp.co.systembase.report.method;

namespace jp.co.systembase.report.expression
{
    public interface IExpression
    {
        object Eval(Evaluator evaluator);
    }

    /// <summary>The parsed expression: the text and the method references found in it.</summary>
    public class ParsedExpression : IExpression
    {
        public string Text { get; }
        public ParsedExpression(string text) { Text = text; }
        public object Eval(Evaluator evaluator) => evaluator.Eval(Text);
    }

    public class Parser
    {
        public delegate void CreateMethodEventHandler(IMethod method, string methodKey, string param, string scope, string unit);
        public event CreateMethodEventHandler CreateMethod;
        public ReportSetting Setting { get; }

        static readonly Regex MethodRef = new Regex(
            @"(?<![\w'])(?<key>[A-Za-z_]\w*)?(?:@(?<scope>\w+))?(?::(?<unit>\w+))?\.(?:'(?<q>(?:\\.|[^'])*)'|(?<p>[\p{L}_][\p{L}\p{N}_]*))");
        static readonly Regex Quoted = new Regex(@"""(?:\\.|[^""])*""");

        public Parser(ReportSetting setting) { Setting = setting; }

        public IExpression Parse(string source)
        {
            if (source == null) return null;
            int depth = 0;
            foreach (var ch in source)
            {
                if (ch == '(') depth++;
                if (ch == ')' && --depth < 0) throw new EvalException("unbalanced ')' in " + source);
            }
            if (depth != 0) throw new EvalException("unbalanced '(' in " + source);
            foreach (Match m in MethodRef.Matches(Quoted.Replace(source, "\"\"")))
            {
                string key = m.Groups["key"].Success ? m.Groups["key"].Value : null;
                string param = m.Groups["q"].Success ? Regex.Unescape(m.Groups["q"].Value) : m.Groups["p"].Value;
                IMethod method = null;
                if (key != null) Setting.MethodMap.TryGetValue(key, out method);
                CreateMethod?.Invoke(method, key, param,
                    m.Groups["scope"].Success ? m.Groups["scope"].Value : null,
                    m.Groups["unit"].Success ? m.Groups["unit"].Value : null);
            }
            return new ParsedExpression(source);
        }
    }

    /// <summary>Finds the expressions embedded in a text as "{exp}".</summary>
    public class EmbeddedTextProcessor
    {
        static readonly Regex Embedded = new Regex(@"\{([^{}]*)\}");

        public List<string> ExtractExpressions(string text)
        {
            if (text == null) return null;
            var l = new List<string>();
            foreach (Match m in Embedded.Matches(text)) l.Add(m.Groups[1].Value);
            return l.Count > 0 ? l : null;
        }
    }
}
