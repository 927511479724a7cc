// Stand-in for the report library (jp.co.systembase.json): reads a report design (.rrpt, JSON)
// into Hashtable / ArrayList through Newtonsoft.Json.
using System.Collections;
using System.IO;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace jp.co.systembase.json
{
    public static class Json
    {
        public static object Read(string path)
        {
            using (var r = new StreamReader(path, Encoding.UTF8))
            {
                return Read(r);
            }
        }

        public static object Read(TextReader reader)
        {
            using (var jr = new JsonTextReader(reader) { DateParseHandling = DateParseHandling.None })
            {
                return ToObject(JToken.ReadFrom(jr));
            }
        }

        public static object ToObject(JToken token)
        {
            switch (token.Type)
            {
                case JTokenType.Object:
                    var h = new Hashtable();
                    foreach (var p in (JObject)token) h[p.Key] = ToObject(p.Value);
                    return h;
                case JTokenType.Array:
                    var a = new ArrayList();
                    foreach (var t in (JArray)token) a.Add(ToObject(t));
                    return a;
                case JTokenType.Integer:
                    var l = token.Value<long>();
                    if (l >= int.MinValue && l <= int.MaxValue) return (int)l;
                    return l;
                case JTokenType.Float:
                    return token.Value<double>();
                case JTokenType.Null:
                case JTokenType.Undefined:
                    return null;
                default:
                    return ((JValue)token).Value;
            }
        }
    }
}
