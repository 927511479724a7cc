/*
 * Static helpers for network paths, full age, folder permissions and the era list. The era list is
 * taken from PrjStudent.ClsCommon, so both programs share one list.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Text.RegularExpressions;

namespace PrjStaff2
{
    /// <summary>
    /// 共通関数
    /// </summary>
    static class ClsCommon
    {
        /// <summary>
        /// 先頭のバックスラッシュを4つにそろえる（ネットワークパス）
        /// </summary>
        public static string NetworkPathCovert(string strVal)
        {
            if (Regex.IsMatch(strVal, @"^\\+"))
            {
                // Any number of leading backslashes becomes four. For example, \\server\share and
                // \server\share both give \\\\server\share.
                return @"\\\\" + Regex.Replace(strVal, @"^\\+", "");
            }
            return strVal;
        }

        /// <summary>
        /// 満年齢（dateの時点で何年経ったか）
        /// </summary>
        public static int GetAge(DateTime birthday, DateTime date)
        {
            int age = date.Year - birthday.Year;
            // The year difference drops by one while date's month and day are still before the
            // birthday's. For example, a birthday on day 10 of month 5 and a date on day 9 of
            // month 5 give one less than the year difference; on day 10 there is no drop.
            if (date.Month < birthday.Month || (date.Month == birthday.Month && date.Day < birthday.Day))
            {
                age--;
            }
            return age;
        }

        /// <summary>
        /// フォルダにEveryoneのフルコントロールを与える
        /// </summary>
        public static void SetAccessControl(string folderName)
        {
            // Adds an allow rule for the world SID with full control, inherited by subfolders and
            // files. Where ACLs aren't supported or access is refused, the message goes to the
            // console and the folder stays as it is.
            try
            {
                DirectoryInfo di = new DirectoryInfo(folderName);
                DirectorySecurity ds = di.GetAccessControl();
                ds.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier(WellKnownSidType.WorldSid, null), FileSystemRights.FullControl,
                    InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow));
                di.SetAccessControl(ds);
            }
            catch (Exception ex) when (ex is PlatformNotSupportedException || ex is NotImplementedException || ex is UnauthorizedAccessException)
            {
                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// 元号のリスト（009のClsCommonが持つ）
        /// </summary>
        public static List<string> Get_GengoList()
        {
            // Returns whatever PrjStudent.ClsCommon.Get_GengoList gives, with no change.
            return PrjStudent.ClsCommon.Get_GengoList();
        }
    }
}
