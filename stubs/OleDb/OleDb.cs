// STAND-IN: the Jet/ACE engine behind System.Data.OleDb, which Mono does not implement.
// These classes carry the names of System.Data.OleDb and only the members CBMSIT (005) calls.
// They work over SQLite through Mono.Data.Sqlite: the "Data Source" of the OleDb connection
// string names a SQLite database file (a project ".mdb" is a SQLite file made from SQL text).
// Compiled as source into 005, where it shadows the framework's System.Data.OleDb (CS0436).
// The Jet syntax the code's SQL uses is turned into SQLite's: [Table]![Field] into [Table].[Field]
// and & (joining text) into ||.
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>Jet SQL to SQLite; quoted text and [names] stay as they are.</summary>
    internal static class Jet
    {
        private static readonly Regex Token = new Regex(@"'(?:[^']|'')*'|""[^""]*""|\[[^\]]*\]|!(?=\[)|&");

        internal static string ToSqlite(string sql)
        {
            return Token.Replace(sql, m => m.Value == "!" ? "." : m.Value == "&" ? "||" : m.Value);
        }
    }

    /// <summary>A connection to the database file named by the connection string's Data Source.</summary>
    public sealed class OleDbConnection : IDisposable
    {
        internal readonly SqliteConnection Inner;

        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
            DbConnectionStringBuilder builder = new DbConnectionStringBuilder();
            builder.ConnectionString = connectionString;
            object source;
            string path = builder.TryGetValue("Data Source", out source) ? source.ToString() : "";
            if (Path.DirectorySeparatorChar == '/')
            {
                path = path.Replace('\\', '/');
            }
            DataSource = path;
            SqliteConnectionStringBuilder sqlite = new SqliteConnectionStringBuilder();
            sqlite.DataSource = path;
            sqlite.FailIfMissing = true;
            Inner = new SqliteConnection(sqlite.ConnectionString);
        }

        public string ConnectionString { get; private set; }

        public string DataSource { get; private set; }

        public ConnectionState State
        {
            get { return Inner.State; }
        }

        public void Open()
        {
            if (!File.Exists(DataSource))
            {
                throw new InvalidOperationException("Could not find file '" + DataSource + "'.");
            }
            Inner.Open();
        }

        public void Close()
        {
            Inner.Close();
        }

        /// <summary>The schema collection "Tables": TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE, ...</summary>
        public DataTable GetSchema(string collectionName)
        {
            return Inner.GetSchema(collectionName);
        }

        public void Dispose()
        {
            Inner.Dispose();
        }
    }

    /// <summary>An SQL statement run on an OleDbConnection.</summary>
    public sealed class OleDbCommand : IDisposable
    {
        internal readonly SqliteCommand Inner;
        private OleDbConnection connection;

        public OleDbCommand(string cmdText, OleDbConnection connection)
        {
            this.connection = connection;
            Inner = new SqliteCommand(Jet.ToSqlite(cmdText), connection.Inner);
        }

        public OleDbConnection Connection
        {
            get { return connection; }
        }

        public object ExecuteScalar()
        {
            return Inner.ExecuteScalar();
        }

        public int ExecuteNonQuery()
        {
            return Inner.ExecuteNonQuery();
        }

        public void Dispose()
        {
            Inner.Dispose();
        }
    }

    /// <summary>Fills a DataTable from a SELECT and writes its changed rows back.</summary>
    public sealed class OleDbDataAdapter : IDisposable
    {
        internal readonly SqliteDataAdapter Inner;

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
        {
            Inner = new SqliteDataAdapter(Jet.ToSqlite(selectCommandText), selectConnection.Inner);
        }

        public int Fill(DataTable dataTable)
        {
            return Inner.Fill(dataTable);
        }

        public int Update(DataTable dataTable)
        {
            return Inner.Update(dataTable);
        }

        public void Dispose()
        {
            Inner.Dispose();
        }
    }

    /// <summary>Makes the INSERT, UPDATE and DELETE commands of an adapter from its SELECT.</summary>
    public sealed class OleDbCommandBuilder : IDisposable
    {
        private readonly SqliteCommandBuilder inner;

        public OleDbCommandBuilder(OleDbDataAdapter adapter)
        {
            inner = new SqliteCommandBuilder(adapter.Inner);
        }

        public string QuotePrefix
        {
            get { return inner.QuotePrefix; }
            set { inner.QuotePrefix = value; }
        }

        public string QuoteSuffix
        {
            get { return inner.QuoteSuffix; }
            set { inner.QuoteSuffix = value; }
        }

        public void Dispose()
        {
            inner.Dispose();
        }
    }
}
