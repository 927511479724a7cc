using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using PrjDoc.DB;

namespace PrjDoc.Common
{
    /// <summary>
    /// Helpers shared by the forms and the DB classes.
    /// </summary>
    public static class ClsCommon
    {
        /// <summary>
        /// Replaces any run of leading backslashes with exactly four, so a UNC path keeps its two
        /// leading backslashes in a connection string. Other paths come back unchanged.
        /// </summary>
        public static string NetworkPathCovert(string strVal)
        {
            if (Regex.IsMatch(strVal, @"^\\+"))//先頭にバックスラッシュがあるかどうかを調べる
            {
                string str = Regex.Replace(strVal, @"^\\+", "");//先頭のバックスラッシュをすべて削除する
                return @"\\\\" + str;
            }
            else
            {
                return strVal;
            }
        }

        /// <summary>
        /// Gives every user full control of the folder, so all users of the computer share its
        /// files. Where the system keeps no such rights (Mono on Linux), the folder is left as it is.
        /// </summary>
        public static void SetAccessControl(string folderName)
        {
            try
            {
                DirectorySecurity security = Directory.GetAccessControl(folderName);
                security.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier(WellKnownSidType.WorldSid, null),
                    FileSystemRights.FullControl, InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit,
                    PropagationFlags.None, AccessControlType.Allow));
                Directory.SetAccessControl(folderName, security);
            }
            catch (Exception ex) when (ex is PlatformNotSupportedException || ex is NotImplementedException || ex is NotSupportedException)
            {
            }
        }

        /// <summary>
        /// 年度のコンボボックス項目: the years that hold documents and the current year, newest first.
        /// </summary>
        public static async Task<List<CommonComboBoxItem>> GetNendoListAsync()
        {
            DataTable dataTable = await Task.Run(() => ClsDB.ExecuteQuery("SELECT DISTINCT 年度 FROM 文書"));
            var years = new SortedSet<int>(dataTable.AsEnumerable().Select(r => Convert.ToInt32(r["年度"])))
            {
                DateTime.Today.ToSeirekiNendo()
            };
            return years.Reverse().Select(y => new CommonComboBoxItem { Value = y.ToString(), Display = y + "年度", SortKeyNum = y }).ToList();
        }
    }
}
