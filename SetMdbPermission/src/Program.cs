/*
 * Grants full-control Allow rules on an application's data files and folders, found relative to
 * the running assembly's directory. Main edits the access lists of two files under Datas, then
 * calls AddDirectorySecurity for Datas and for the application folder itself. Each step reads the
 * current access list, adds one rule and writes it back, so existing entries stay. A missing path,
 * or no right to change it, throws and skips the remaining steps.
 */
using System.IO;
using System.Security.AccessControl;
using System.Security.Principal;

namespace SetMdbPermission
{
    class Program
    {
        static void Main(string[] args)
        {
            // Every later path is this folder joined with backslash-separated names.
            string applDir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            string mdbPath = applDir + "\\Datas\\log2.mdb";
            FileSecurity userSettingfSecurity = File.GetAccessControl(mdbPath);
            userSettingfSecurity.AddAccessRule(new FileSystemAccessRule("Users", FileSystemRights.FullControl, AccessControlType.Allow));
            File.SetAccessControl(mdbPath, userSettingfSecurity);

            string tmpPath = applDir + "\\Datas\\tmp.cer";
            userSettingfSecurity = File.GetAccessControl(tmpPath);
            userSettingfSecurity.AddAccessRule(new FileSystemAccessRule("Users", FileSystemRights.FullControl, AccessControlType.Allow));
            File.SetAccessControl(tmpPath, userSettingfSecurity);


            // Same file as tmpPath, now given a second rule for "Everyone".
            string tmpPath2 = applDir + "\\Datas\\tmp.cer";
            userSettingfSecurity = File.GetAccessControl(tmpPath2);
            userSettingfSecurity.AddAccessRule(new FileSystemAccessRule("Everyone", FileSystemRights.FullControl, AccessControlType.Allow));
            File.SetAccessControl(tmpPath2, userSettingfSecurity);

            string dirPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            AddDirectorySecurity(dirPath + "\\Datas", "Everyone", FileSystemRights.FullControl, AccessControlType.Allow);
            AddDirectorySecurity(dirPath, "Users", FileSystemRights.FullControl, AccessControlType.Allow);
        }
        public static void AddDirectorySecurity(string FileName, string Account, FileSystemRights Rights, AccessControlType ControlType)
        {
            // Create a new DirectoryInfo object.
            DirectoryInfo dInfo = new DirectoryInfo(FileName);
            DirectorySecurity dSecurity = dInfo.GetAccessControl();
            // No inheritance flags are passed, so the rule covers this folder only, not its files
            // or subfolders.
            dSecurity.AddAccessRule(new FileSystemAccessRule(Account, Rights, ControlType));
            dInfo.SetAccessControl(dSecurity);
        }
    }
}
