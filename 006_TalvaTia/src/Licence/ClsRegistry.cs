using System;
using Microsoft.Win32;

namespace TalvaTia.Licence
{
    /// <summary>
    /// Licence state kept in the registry (HKCU\Software\TalvaTia\&lt;name&gt;; Mono keeps its own
    /// registry): the install ID shown to the user and the expiry date (LimitDay, an OLE
    /// Automation date, 0 when none is set).
    /// The way a registration code becomes a date is not in the repository, so MagicToDay refuses
    /// every code and the licence check stays in force.
    /// </summary>
    public class ClsRegistry
    {
        public double LimitDay = 0;
        public string m_InstID = "";
        protected string strKey;

        public ClsRegistry() : this("Licence")
        {
        }

        protected ClsRegistry(string name)
        {
            strKey = @"Software\TalvaTia\" + name;
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(strKey))
            {
                m_InstID = (string)key.GetValue("InstID", "");
                if (m_InstID.Length == 0)
                {
                    m_InstID = Guid.NewGuid().ToString("N").Substring(0, 16).ToUpper();
                    key.SetValue("InstID", m_InstID);
                }
                LimitDay = Convert.ToDouble(key.GetValue("LimitDay", "0"));
            }
        }

        /// <summary>登録コードから期限日を求める。コードの規則が無いので常に -1 (拒否)</summary>
        public long MagicToDay(string code, string id)
        {
            return -1;
        }

        /// <summary>期限日(OADate)を記録する</summary>
        public void SetDate(long day)
        {
            LimitDay = day;
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(strKey))
            {
                key.SetValue("LimitDay", day.ToString());
            }
        }
    }
}
