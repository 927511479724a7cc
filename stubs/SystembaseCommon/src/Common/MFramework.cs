// Stand-in for the maker's form framework systembase.common (outside code that can't be had): its
// start-up call, its settings, the enumerations of input kinds and the common helpers.
using System;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace systembase.common
{
    public static class MFramework
    {
        public static void InitializeFramework()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
        }
    }

    public static class MEnum
    {
        public enum EControlType { DEFAULT, STRING, NUMBER, DATE, POSTAL, CHECK, COMBO, LABEL, SELECT, ComboPanel }
        public enum EDropDownValidateMode { ALL, GroupNumberKeyOnly }
        public enum EComboDisplayRule { ALL, VALUE, CAPTION }
    }

    /// <summary>An item of a combo box list: what it shows and the value it stands for.</summary>
    public class ComboItem
    {
        public string Caption { get; set; }
        public object Value { get; set; }

        public ComboItem(string caption, object value)
        {
            Caption = caption;
            Value = value;
        }

        public override string ToString() => Caption;
    }

    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class CommonModule
    {
        /// <summary>The folder of the program, without a trailing separator.</summary>
        public static string AppPath()
        {
            Assembly a = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
            return Path.GetDirectoryName(a.Location);
        }

        /// <summary>The width of a text in single-byte units: a Shift_JIS double-byte character counts 2.</summary>
        public static int LenW(string s)
        {
            if (s == null) return 0;
            return Encoding.GetEncoding(932).GetByteCount(s);
        }
    }
}

namespace systembase.common.FrameworkSettings
{
    public static class MFrameworkSettings
    {
        /// <summary>Alt+Enter puts a line break into a multi-line input.</summary>
        public static bool NewLineByAltEnter;
        /// <summary>A multi-line input is edited in a dialog.</summary>
        public static bool MultiLineEditDialog;
        public static MEnum.EDropDownValidateMode DropDownValidateMode = MEnum.EDropDownValidateMode.ALL;
    }
}
