namespace CBMSIT.Controllers
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.OleDb;
    using System.IO;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Text;

    using ProjectCreation;

    /// <summary>This class creates an interface for dealing with the OLE Db connections to a ZENREMEX3 project Access database.</summary>
    public class ZENREMEXProjectDataSet : IDisposable
    {
        #region Properties

        #endregion
        #region Methods

        public ZENREMEXProjectDataSet(string Path, ProjectCreationStatus Status)
        {
            this.Status = Status;

            this.path = Path;
            this.connection = new Connection(Path);
        }

        /// <summary>Gets a specified DataTable by the full table name (e.g. tblSPU)</summary>
        /// <param name="TableName">The table name</param>
        public DataTable this[string TableName]
        {
            get
            {
                return GetTable(TableName);
            }
        }

        /// <summary>Gets a specified DataTable</summary>
        public DataTable this[ZENREMEXProjectTables Table]
        {
            get
            {
                string tableName = Enum.GetName(typeof(ZENREMEXProjectTables), Table);
                return GetTable(tableName);
            }
        }

        /// <summary>Gets a specified DataTable by the full table name (e.g. tblSPU)</summary>
        /// <param name="TableName">The table name</param>
        public DataTable GetTable(string TableName)
        {
            if (this.connections.ContainsKey(TableName))
            {
                if (this.Tables.ContainsKey(TableName))
                {
                    return this.Tables[TableName];
                }
                else
                {
                    this.Tables.Add(TableName, this.connections[TableName].FillTable());
                    return this.Tables[TableName];
                }
            }
            else
            {
                this.connections.Add(TableName, new ZENREMEXTableConnection(connection, TableName, Status));
                this.Tables.Add(TableName, this.connections[TableName].FillTable());
                this.Tables[TableName].RowChanging += ZENREMEXProjectDataSet_RowChanging;

                return this.Tables[TableName];
            }
        }

        private void ZENREMEXProjectDataSet_RowChanging(object sender, DataRowChangeEventArgs e)
        {
            DataRowAction changedAction = e.Action;
        }

        /// <summary>Frees all resources attached to the OLEDb connection, the Access DB is not normally accessible until this method is called.</summary>
        public void Close()
        {
            this.connection.connection.Close();
        }

        /// <summary>Returns a string representation of the contents of a data row.</summary>
        /// <remarks>Primarily used for diagnostic printing.</remarks>
        private string GetRowContents(DataRow row)
        {
            StringBuilder returnValue = new StringBuilder();

            foreach (DataColumn col in row.Table.Columns)
            {
                returnValue.Append(row[col].ToString() + ", ");
            }

            return returnValue.ToString().Remove(returnValue.Length - 2, 2);
        }

        /// <summary>Updates all tables in the database with any changes made to tables retreived by using this class</summary>
        public void UpdateAllChanges()
        {
            foreach (KeyValuePair<string, DataTable> keyVal in this.Tables)
            {
                this.connections[keyVal.Key].Update();
                this.connections.Remove(keyVal.Key);
            }

            this.Tables.Clear();
        }

        public void UpdateTable(string TableName)
        {
            connections[TableName].Update();
        }

        public void UpdateTable(ZENREMEXProjectTables Table)
        {
            string tableName = Enum.GetName(typeof(ZENREMEXProjectTables), Table);

            UpdateTable(tableName);
        }

        /// <summary>Gets the maximum value that exists in the specified column.</summary>
        /// <param name="ColumnName">The column to find the maximum value in.</param>
        /// <param name="TableName">The full name of the table to get the max value in</param>
        public int GetMaxValue(string ColumnName, string TableName)
        {
            object value = this.GetTable(TableName).Compute("MAX(" + ColumnName + ")", "");

            if (!(value is DBNull))
            {
                return Convert.ToInt32(value);
            }
            else
            {
                return 0;
            }
        }

        /// <summary>Gets the maximum value that exists in the specified column.</summary>
        /// <param name="ColumnName">The column to find the maximum value in.</param>
        /// <param name="Table">The ZENREMEXProjecTable enum to compute the max value in.</param>
        public int GetMaxValue(string ColumnName, ZENREMEXProjectTables Table)
        {
            return GetMaxValue(ColumnName, Enum.GetName(typeof(ZENREMEXProjectTables), Table));
        }

        /// <summary>Compacts the associated project database (this DB object must be closed and no other connection may be open when running this function).</summary>
        public void CompactAccessDB()
        {
            CompactAccessDB("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + this.path + ";", this.path);
        }

        /// <summary>Compacts a specified Access Db.</summary>
        private static void CompactAccessDB(string connectionString, string mdwfilename)
        {
            object[] Parms = new object[2];

            Parms[0] = connectionString;
            string tempPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".mdb");
            Parms[1] = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + tempPath + ";Jet OLEDB:Engine Type=5";

            object objJetEngine = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));

            objJetEngine.GetType().InvokeMember("CompactDatabase", BindingFlags.InvokeMethod, null, objJetEngine, Parms);

            File.Delete(mdwfilename);
            File.Move(tempPath, mdwfilename);

            Marshal.ReleaseComObject(objJetEngine);
            objJetEngine = null;
        }

        public void Dispose()
        {
            connection.Dispose();
        }

        #endregion

        #region Variables

        /// <summary>The path of the open database connection</summary>
        private readonly string path;

        /// <summary>The OLEDb connection itself.</summary>
        private readonly Connection connection;

        /// <summary>The table connections associate with the database.</summary>
        private readonly Dictionary<string, ZENREMEXTableConnection> connections = new Dictionary<string, ZENREMEXTableConnection>();

        /// <summary>The DataTables in the database.</summary>
        private readonly Dictionary<string, DataTable> Tables = new Dictionary<string, DataTable>();
        #endregion
        private readonly CBMSIT.ProjectCreation.ProjectCreationStatus Status;
    }
}
