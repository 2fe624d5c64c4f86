/*
 * Opens an OLE DB connection to the Access database file at the given path, through the Jet 4.0
 * provider, as soon as it is constructed. The connection stays open until Close or Dispose is
 * called.
 */
using System;
using System.Data.OleDb;

namespace CBMSIT.Controllers
{
    //Maintains an open connection to an Access db
    public class Connection : IDisposable
    {
        public OleDbConnection connection { get; private set; }
        public string Path { get; private set; }
        public Connection(string Path)
        {
            this.Path = Path;
            string connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + Path + ";";
            connection = new OleDbConnection(connectionString);
            // The connection opens inside the constructor, so a bad path or a missing provider
            // fails here.
            connection.Open();
        }

        public void Close()
        {
            connection.Close();
        }
        #region IDisposable Members

        public void Dispose()
        {
            if (connection != null)
            {
                connection.Dispose();
            }
        }

        #endregion
    }
}
