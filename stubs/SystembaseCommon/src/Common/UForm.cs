// Stand-in for the maker's form framework systembase.common (outside code that can't be had): the
// base form UForm, which raises SafeInit and Clearing when it loads and SafeLoad when it is first
// shown, and the plain controls that the designer's own controls derive from.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace systembase.common
{
    public class UForm : Form
    {
        public delegate void SafeInitEventHandler(UForm sender, ref bool cancel);
        public delegate void UFormEventHandler(UForm sender);

        public event SafeInitEventHandler SafeInit;
        public event UFormEventHandler SafeLoad;
        public event UFormEventHandler Clearing;

        public bool IsLoaded;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode) return;
            bool cancel = false;
            SafeInit?.Invoke(this, ref cancel);
            if (cancel)
            {
                BeginInvoke(new Action(Close));
                return;
            }
            Clear();
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            if (DesignMode || IsLoaded) return;
            IsLoaded = true;
            SafeLoad?.Invoke(this);
        }

        /// <summary>Puts the form's inputs back to their first state.</summary>
        public void Clear()
        {
            Clearing?.Invoke(this);
        }
    }

    public class UButtonBase : Button
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }

    public class UCaptionBase : Label
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }

    public class UCheckBoxBase : CheckBox
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }

    public class UPanelBase : Panel
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }

    public class URadioButtonBase : RadioButton
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }

    public class UTabControlBase : TabControl
    {
        [DefaultValue(null)] public string StyleClass { get; set; }
    }
}
