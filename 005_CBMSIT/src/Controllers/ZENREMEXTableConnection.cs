namespace CBMSIT.Controllers
{
    using System.Data;
    using System.Data.OleDb;

    using ProjectCreation;

    /// <summary>One table of the project database, read through an adapter on the open connection and written back with a command builder.</summary>
    public class ZENREMEXTableConnection
    {
        private readonly string tableName;
        private readonly OleDbDataAdapter adapter;
        private readonly OleDbCommandBuilder builder;
        private readonly ProjectCreationStatus Status;
        private DataTable table;

        public ZENREMEXTableConnection(Connection Connection, string TableName, ProjectCreationStatus Status)
        {
            this.tableName = TableName;
            this.Status = Status;
            this.adapter = new OleDbDataAdapter("SELECT * FROM [" + TableName + "]", Connection.connection);
            this.builder = new OleDbCommandBuilder(this.adapter);
            this.builder.QuotePrefix = "[";
            this.builder.QuoteSuffix = "]";
        }

        /// <summary>Reads the whole table.</summary>
        public DataTable FillTable()
        {
            this.table = new DataTable(this.tableName);
            this.adapter.Fill(this.table);
            return this.table;
        }

        /// <summary>Writes the rows added or changed since the table was read.</summary>
        public void Update()
        {
            if (this.table != null)
            {
                this.adapter.Update(this.table);
                this.table.AcceptChanges();
            }
        }
    }
}
