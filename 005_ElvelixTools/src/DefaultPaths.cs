/*
 * Builds folder paths as backslash-joined strings. Each path starts from one of four places: the
 * folder of the executing assembly, its parent folder, the user's Documents folder or the C:
 * drive. The executing assembly is the one that holds this code, which need not be the program's
 * executable. Apart from the file check in LicenzaPath, no method creates a folder or checks that
 * it exists.
 */
using System;
using System.IO;
using System.Reflection;

namespace Elvelix.Tools
{
    public static class DefaultPaths
    {
        public static String LayoutStampePath()
        {
            String path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            path = path + "\\LayoutStampe";
            return path;
        }

        public static string GetParentExecutionPathLayoutStampe()
        {
            String path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            // Directory.GetParent steps one level up from the assembly folder, so an assembly in
            // C:\App\bin gives C:\App\LayoutStampe.
            path = Directory.GetParent(path).FullName + "\\LayoutStampe";
            return path;
        }

        public static string GetParentExecutionPath()
        {
            String path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            path = Directory.GetParent(path).FullName;
            return path;
        }

        public static String TempDataStampe()
        {
            // SpecialFolder.Personal resolves to the current user's Documents folder on Windows.
            String path = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            path = path + "\\Evnorel\\tempData";
            return path;
        }

        public static String GetMyDocumentsFolder()
        {
            String path = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            return path;
        }

        public static String LogsPath()
        {
            String path = @"c:\";
            // Logs.Write creates this folder when it is missing and creates one subfolder inside
            // it for each assembly name.
            path = path + "\\Log";
            return path;
        }

        public static String UserSettingsPath()
        {
            String path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            path = path + "\\UserSettings";
            return path;
        }

        /// <summary>
        /// Looks for the "Spactkey" file next to the assembly first, then in its parent folder, and
        /// falls back to "C:\evnorel" when neither has it.
        /// </summary>
        public static String LicenzaPath()
        {
            // This fallback is returned without any check that Spactkey exists in it.
            String path = @"C:\evnorel";

            if (File.Exists(ExecutionPath() + "\\Spactkey"))
                 path = ExecutionPath();
            else if (File.Exists(GetParentExecutionPath() + "\\Spactkey"))
                 path = GetParentExecutionPath();

            return path;
        }

        public static String ExecutionPath()
        {
            String path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            return path;
        }
    }
}
