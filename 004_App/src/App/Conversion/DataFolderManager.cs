/*
 * Builds a working folder path from a user-level environment variable and ClsMain.SystemName, and
 * recreates that folder empty at each EnsureDataFolder call by deleting any existing one first.
 */
namespace App.Conversion
{
    /// <summary>
    /// データフォルダを取り扱うクラス
    /// </summary>
    internal class DataFolderManager
    {
        internal static string DataFolderPath = "";

        internal static void EnsureDataFolder()
        {
            DataFolderPath = System.Environment.GetEnvironmentVariable(StringTable.LookupText081(), System.EnvironmentVariableTarget.User) + StringTable.PathSeparatorText() +
                   DalraVik.ClsMain.SystemName + StringTable.PathSeparatorText();

            // Until EnsureDataFolder runs, the path is empty, so ClearDataFolder then does
            // nothing.
            if (System.IO.Directory.Exists(DataFolderPath))
                ClearDataFolder();
            System.IO.Directory.CreateDirectory(DataFolderPath);
        }

        internal static void ClearDataFolder()
        {
            if (System.IO.Directory.Exists(DataFolderPath))
                ConfigFormHandler.DeleteDirectory(DataFolderPath);
        }
    }
}
