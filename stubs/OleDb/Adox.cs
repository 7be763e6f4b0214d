// Stand-in for the ADOX catalog (COM, Windows only): Create makes the empty database file that
// the OleDb stand-in (OleDb.cs) opens, an empty SQLite file, and leaves it open on ActiveConnection
// as the catalog does until its caller closes it.

using System.IO;
using Mono.Data.Sqlite;

namespace ADOX
{
    public class Catalog
    {
        public object ActiveConnection { get; private set; }

        public void Create(string ConnectString)
        {
            string file = MiQen2.OleDb.OleDbConnection.FileOf(ConnectString);
            if (File.Exists(file)) throw new IOException("Database already exists.");
            SqliteConnection.CreateFile(file);
            var connection = new SqliteConnection("Data Source=" + file);
            connection.Open();
            ActiveConnection = connection;
        }
    }
}
