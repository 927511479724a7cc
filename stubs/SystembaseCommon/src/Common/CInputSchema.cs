// Stand-in for the maker's form framework systembase.common (outside code that can't be had): the
// schema of an input (its kind, length, number format, choices) with its fluent "...Is" setters,
// and MSCM, which makes the usual schemas.
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using systembase.table;

namespace systembase.common
{
    public interface ISelectTableBuilder
    {
        DataTable CreateSelectTable(CInputSchema schema);
    }

    public class CInputSchema
    {
        public object Key;
        public string Caption;
        public MEnum.EControlType ControlType = MEnum.EControlType.STRING;
        public int MaxLength;
        public ImeMode ImeMode = ImeMode.NoControl;
        public bool NotNull;
        public object DefaultValue;
        public bool TextTrim = true;
        public bool MultiLine;
        public int Precision;
        public int Scale;
        public bool TrimFrac;
        public bool AllowNegative;
        public bool Comma;
        public UTable.EHAlign HAlign;
        public string FieldName;
        public List<CInputSchema> DropDownFields = new List<CInputSchema>();
        public ISelectTableBuilder SelectTableBuilder;
        public bool ComboAllowNull = true;
        public MEnum.EComboDisplayRule ComboDisplayRule = MEnum.EComboDisplayRule.ALL;
        public bool ComboDisplayWithValue = true;
        public bool DropDownWithValue = true;
        public System.Drawing.Image Image;

        public CInputSchema KeyIs(object key) { Key = key; return this; }
        public CInputSchema CaptionIs(string caption) { Caption = caption; return this; }
        public CInputSchema ControlTypeIs(MEnum.EControlType controlType) { ControlType = controlType; return this; }
        public CInputSchema ImeModeIs(ImeMode imeMode) { ImeMode = imeMode; return this; }
        public CInputSchema TextTrimIs(bool textTrim) { TextTrim = textTrim; return this; }
        public CInputSchema MultiLineIs(bool multiLine) { MultiLine = multiLine; return this; }
        public CInputSchema TrimFracIs(bool trimFrac) { TrimFrac = trimFrac; return this; }
        public CInputSchema AllowNegativeIs(bool allowNegative) { AllowNegative = allowNegative; return this; }
        public CInputSchema HAlignIs(UTable.EHAlign hAlign) { HAlign = hAlign; return this; }
        public CInputSchema FieldNameIs(string fieldName) { FieldName = fieldName; return this; }
        public CInputSchema DropDownFieldsAre(params CInputSchema[] fields) { DropDownFields = new List<CInputSchema>(fields); return this; }
        public CInputSchema SelectTableBuilderIs(ISelectTableBuilder builder) { SelectTableBuilder = builder; return this; }
        public CInputSchema ComboAllowNullIs(bool allowNull) { ComboAllowNull = allowNull; return this; }
        public CInputSchema ComboDisplayRuleIs(MEnum.EComboDisplayRule rule) { ComboDisplayRule = rule; return this; }
        public CInputSchema ComboDisplayWithValueIs(bool withValue) { ComboDisplayWithValue = withValue; return this; }
        public CInputSchema DropDownWithValueIs(bool withValue) { DropDownWithValue = withValue; return this; }
        public CInputSchema ImageIs(System.Drawing.Image image) { Image = image; return this; }
    }
}

namespace systembase.common.SCM
{
    /// <summary>Makers of the usual schemas.</summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class MSCM
    {
        public static CInputSchema String(int maxLength, ImeMode imeMode = ImeMode.NoControl, bool notNull = false, object defaultValue = null)
        {
            return new CInputSchema { ControlType = MEnum.EControlType.STRING, MaxLength = maxLength, ImeMode = imeMode, NotNull = notNull, DefaultValue = defaultValue };
        }

        public static CInputSchema Number(int precision, int scale = 0, bool notNull = false, bool allowNegative = false, bool comma = false)
        {
            return new CInputSchema { ControlType = MEnum.EControlType.NUMBER, Precision = precision, Scale = scale, NotNull = notNull, AllowNegative = allowNegative, Comma = comma, ImeMode = ImeMode.Disable, HAlign = UTable.EHAlign.RIGHT };
        }

        public static CInputSchema Bool(object defaultValue = null)
        {
            return new CInputSchema { ControlType = MEnum.EControlType.CHECK, DefaultValue = defaultValue };
        }

        public static CInputSchema Object()
        {
            return new CInputSchema { ControlType = MEnum.EControlType.DEFAULT };
        }
    }
}
