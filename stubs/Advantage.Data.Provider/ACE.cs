// Stand-in for the Advantage client engine's dictionary call that the program makes
// (globalClass.UpdateDatabaseStructure frees a table file before moving a new one in). With the
// SQLite stand-in a table file belongs to no dictionary, so there is nothing to free.
using System.IO;

namespace Advantage.Data.Provider
{
    public static class ACE
    {
        // 0 when the table file is there; otherwise the error that it is not found.
        public static int AdsDDFreeTable(string tablePath, string password)
        {
            return File.Exists(tablePath.Replace('\\', Path.DirectorySeparatorChar)) ? 0 : FileNotFound;
        }

        private const int FileNotFound = 2;
    }
}
