// Stand-in for the maker's JSON helper systembase.common.Json.MJson (outside code that can't be
// had), over Newtonsoft.Json: a JSON text becomes a tree of Hashtable (objects), ArrayList
// (arrays), String, Decimal (numbers), Boolean and Nothing, and such a tree is written back.
using System;
using System.Collections;
using System.IO;
using System.Text;
using Newtonsoft.Json;

namespace systembase.common.Json
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class MJson
    {
        public static object MakeTree(string path)
        {
            using (StreamReader r = new StreamReader(path, new UTF8Encoding(false), true))
                return MakeTree(r);
        }

        public static object MakeTree(TextReader reader)
        {
            using (JsonTextReader r = new JsonTextReader(reader) { FloatParseHandling = FloatParseHandling.Decimal, DateParseHandling = DateParseHandling.None, CloseInput = false })
            {
                if (!r.Read()) return null;
                return ReadValue(r);
            }
        }

        public static Hashtable MakeHash(string path) => (Hashtable)MakeTree(path);
        public static Hashtable MakeHash(TextReader reader) => (Hashtable)MakeTree(reader);
        public static ArrayList MakeArray(string path) => (ArrayList)MakeTree(path);
        public static ArrayList MakeArray(TextReader reader) => (ArrayList)MakeTree(reader);

        private static object ReadValue(JsonTextReader r)
        {
            switch (r.TokenType)
            {
                case JsonToken.StartObject:
                    Hashtable h = new Hashtable();
                    while (r.Read() && r.TokenType != JsonToken.EndObject)
                    {
                        string key = (string)r.Value;
                        r.Read();
                        h[key] = ReadValue(r);
                    }
                    return h;
                case JsonToken.StartArray:
                    ArrayList a = new ArrayList();
                    while (r.Read() && r.TokenType != JsonToken.EndArray) a.Add(ReadValue(r));
                    return a;
                case JsonToken.Integer:
                case JsonToken.Float:
                    return Convert.ToDecimal(r.Value);
                case JsonToken.Null:
                case JsonToken.Undefined:
                    return null;
                default:
                    return r.Value;
            }
        }

        public static void WriteTree(object tree, string path, bool escapeNonAscii = false, bool indented = false)
        {
            using (StreamWriter w = new StreamWriter(path, false, new UTF8Encoding(false)))
                WriteTree(tree, w, escapeNonAscii, indented);
        }

        public static void WriteTree(object tree, TextWriter writer, bool escapeNonAscii = false, bool indented = false)
        {
            JsonTextWriter w = new JsonTextWriter(writer)
            {
                Formatting = indented ? Formatting.Indented : Formatting.None,
                StringEscapeHandling = escapeNonAscii ? StringEscapeHandling.EscapeNonAscii : StringEscapeHandling.Default,
                CloseOutput = false
            };
            WriteValue(w, tree);
            w.Flush();
        }

        private static void WriteValue(JsonTextWriter w, object v)
        {
            if (v is IDictionary d)
            {
                w.WriteStartObject();
                foreach (DictionaryEntry e in d)
                {
                    w.WritePropertyName(e.Key.ToString());
                    WriteValue(w, e.Value);
                }
                w.WriteEndObject();
            }
            else if (v is IList l)
            {
                w.WriteStartArray();
                foreach (object o in l) WriteValue(w, o);
                w.WriteEndArray();
            }
            else w.WriteValue(v);
        }
    }
}
