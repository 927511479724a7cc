// Stand-in for the maker's style sheet systembase.common.Style.MStyle (outside code that can't be
// had): named table settings, read from a JSON file of the form
// {"name": {"back_color": "#RRGGBB", "fore_color": ..., "border_color": ...}}; a name that the
// file lacks gives a plain setting.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using systembase.table;

namespace systembase.common.Style
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class MStyle
    {
        private static Hashtable _styles = new Hashtable();

        public static void Load(string path)
        {
            Load(Json.MJson.MakeHash(path));
        }

        public static void Load(Hashtable styles)
        {
            _styles = styles ?? new Hashtable();
        }

        private static Color GetColor(Hashtable h, string key)
        {
            if (h == null || !(h[key] is string s) || s.Length == 0) return Color.Empty;
            return ColorTranslator.FromHtml(s);
        }

        public static UTable.CSetting GetTableSetting(string name)
        {
            Hashtable h = _styles[name] as Hashtable;
            return new UTable.CSetting { BackColor = GetColor(h, "back_color"), ForeColor = GetColor(h, "fore_color") };
        }

        public static UTable.CBorderSetting GetTableBorderSetting(string name)
        {
            Color c = GetColor(_styles[name] as Hashtable, "border_color");
            return new UTable.CBorderSetting { Color = c.IsEmpty ? Color.Gray : c };
        }
    }
}
