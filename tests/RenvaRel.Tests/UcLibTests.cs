/*
 * Drives the library's user controls on a shown form the way a user would: Child reads a private
 * child box by reflection, Type puts text in it and raises a key press (Enter by default), and
 * Show hosts the control in a visible form that each test disposes through using. Each test then
 * checks what the control reports, such as its data strings and how many CheckedChanged events
 * fired.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;
using RenvaRel.UcLib;
using Xunit;

namespace RenvaRel.Tests
{
    /// <summary>The user controls on a form, typed into as a user would: text, then Enter.</summary>
    public class UcLibTests
    {
        private static T Child<T>(Control owner, string name) where T : Control
        {
            // A name that matches no private instance field gives null from GetField, so the call
            // throws at GetValue; the cast throws if the field is not a T.
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
        }

        private static void Type(Control box, string text, char key = '\r')
        {
            box.Text = text;
            // OnKeyPress is protected on Control, so it is looked up there and invoked on the box;
            // the text is set first so the key handler sees it.
            typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(box, new object[] { new KeyPressEventArgs(key) });
        }

        private static Form Show(Control c)
        {
            Form form = new Form();
            form.Controls.Add(c);
            // Showing the form gives the controls their handles; disposing the form also disposes
            // the hosted control.
            form.Show();
            return form;
        }

        [Fact]
        public void UcDate12FGivesTheCheckedDateTypedIn()
        {
            UcDate12F date = new UcDate12F();
            using (Show(date))
            {
                int changed = 0;
                date.CheckedChanged += (s, e) => changed++;
                // Month 14 is typed and 12 is expected later, so the month is clamped; only one
                // CheckedChanged is expected over both Enter presses.
                Type(Child<TextBox>(date, "tbMonth"), "14");
                Type(Child<TextBox>(date, "tbDay"), "31");
                Assert.Equal(1, changed);
                Assert.Equal("12月31日", date.GetDataMD());
                date.Set("2", "30");
                // Typing 30 after Set("2", "30") gives 02/29: the day is cut to February's 29.
                Type(Child<TextBox>(date, "tbDay"), "30");
                Assert.Equal("02/29", date.GetData());
                // Months before April belong to the next calendar year of the school year.
                Assert.Equal("2024/02/29", date.GetDateYMDNendo(2023));
                // GetDateYMD keeps the given year unchanged, so the same February date stays in
                // 2023.
                Assert.Equal("2023/02/29", date.GetDateYMD(2023));
                date.Set("04月05日");
                Assert.Equal("2023/04/05", date.GetDateYMDNendo(2023));
                // With the month blank the date is incomplete, and an empty string is expected.
                date.Set("", "5");
                Assert.Equal("", date.GetDateYMD(2023));
            }
        }

        [Fact]
        public void UcComboBoxPicksTheEntryByItsNumber()
        {
            UcComboBox box = new UcComboBox();
            using (Show(box))
            {
                // Entries are "number:name"; after Set the number box holds the first entry's
                // number.
                box.Set("担当", new ArrayList { "1:山田", "12:佐藤", "2:鈴木" });
                TextBox no = Child<TextBox>(box, "tbNo");
                Assert.Equal("1", no.Text);
                Type(no, "2");
                Assert.Equal("2:鈴木", box.GetData());
                Assert.Equal("鈴木", box.GetDataB());
                // The first entry that starts with the number wins.
                Type(no, "1");
                Assert.Equal("1:山田", box.GetData());
                // SetData takes a whole entry and puts its number part, 12, in the number box.
                box.SetData("12:佐藤");
                Assert.Equal("12", no.Text);
            }
        }

        [Fact]
        public void UcComboBox12FTellsOfEnterInTheList()
        {
            UcComboBox12F box = new UcComboBox12F();
            using (Show(box))
            {
                int changed = 0;
                box.CheckedChanged += (s, e) => changed++;
                box.Set("クラス", new ArrayList { "1:1組", "2:2組" });
                // Enter in the combo list, not the number box, is expected to raise CheckedChanged
                // once and copy the entry's number into tbNo.
                Type(Child<ComboBox>(box, "cbBox"), "2:2組");
                Assert.Equal(1, changed);
                Assert.Equal("2", Child<TextBox>(box, "tbNo").Text);
                Assert.Equal("2組", box.GetDataB());
            }
        }

        [Fact]
        public void UcComboBoxBTellsOfEnterAndTab()
        {
            foreach (UserControl box in new UserControl[] { new UcComboBoxB(), new UcComboBoxB12F() })
            {
                using (Show(box))
                {
                    int changed = 0;
                    // The event, Set and GetDataB are reached by reflection on the runtime type so
                    // one loop serves both control types; the handler must be of the event's
                    // delegate type.
                    box.GetType().GetEvent("CheckedChanged").AddEventHandler(box, new EventHandler<EventArgs>((s, e) => changed++));
                    box.GetType().GetMethod("Set").Invoke(box, new object[] { "性別", new ArrayList { "1:男", "2:女" } });
                    ComboBox cb = Child<ComboBox>(box, "cbBox");
                    Assert.Equal("1:男", cb.Text);
                    Type(cb, "2:女");
                    // Tab goes through OnKeyDown, not OnKeyPress; with the Enter from Type it
                    // makes the two expected events.
                    typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance)
                        .Invoke(cb, new object[] { new KeyEventArgs(Keys.Tab) });
                    Assert.Equal(2, changed);
                    Assert.Equal("女", box.GetType().GetMethod("GetDataB").Invoke(box, null));
                }
            }
        }

        [Fact]
        public void ComboTextWithoutNumberGivesNoName()
        {
            foreach (UserControl box in new UserControl[] { new UcComboBox(), new UcComboBox12F(), new UcComboBoxB(), new UcComboBoxB12F() })
            {
                using (Show(box))
                {
                    box.GetType().GetMethod("Set").Invoke(box, new object[] { "担当", new ArrayList { "1:山田" } });
                    // Text with no "number:" part gives an empty name from GetDataB on all four
                    // combo types.
                    Type(Child<ComboBox>(box, "cbBox"), "佐藤");
                    Assert.Equal("", box.GetType().GetMethod("GetDataB").Invoke(box, null));
                }
            }
        }
    }
}
