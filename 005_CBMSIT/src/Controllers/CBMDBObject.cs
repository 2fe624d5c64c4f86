using System;
using System.Data;
using System.IO;
using System.Data.OleDb;
using System.Text;

namespace CBMSIT.Controllers
{
    public class CBMDBObject
    {
        // We choose not to use Excel family of methods (like GetExcelSheetNames) as they are
        // dependent on installation and initiates multiple excel instances on middle-tier 
        // machines, causing poor performance and sometime OS errors. Influencing methods:
        //     _connect.GetOleDbSchemaTable
        //     app.excel.workbooks.open
        //     ArchiveIndex.Controllers.DataLoader(sql, cnx) dataLoader.FillDataSetFromExcelDB
        // Should you insist on using a an Excel method, be sure and test on a middle-tier
        // machine AFTER test proves stable on a client development machine.  You can tell if
        // Excel methods are being used on a middle-tier machine if multiple excel*.exe 
        // processes appear in the Windows task manager.
		public static string ACCESS_CONNECTION_STRING= @"Provider=Microsoft.Jet.OLEDB.4.0; Data Source=";
        public static string EXCEL_CONNECTION_STRING1=@"Provider=Microsoft.Jet.OLEDB.4.0; Data Source=";
        public static string EXCEL_CONNECTION_STRING2=";Extended Properties=\"Excel 8.0;HDR=Yes;IMEX=1\";";
        public static string ACE_CONNECTION_STRING = @"Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Persist Security Info=False;";
		private OleDbConnection _connect;
        private OleDbDataAdapter _adapter;
        private OleDbCommand _command;
        private string _nameAndPath;
        

		// Summary: CBMDBObject
		public CBMDBObject (string fileNameAndPath){
            _nameAndPath = fileNameAndPath;
		}


        public bool TableExists(string TableName) {
            try{
                StringBuilder realConnect = new StringBuilder();
                string CONNECT_MANAGED="";
                //is is a legacy ZENREMEX-style database (manually exported from Excel), or is this
                //an Access database
                if (Path.GetExtension(_nameAndPath).ToLower().EndsWith("xls"))
                {
                    CONNECT_MANAGED = realConnect.
                        AppendFormat("{0}{1}{2};", EXCEL_CONNECTION_STRING1, _nameAndPath, EXCEL_CONNECTION_STRING2).ToString();
                }
                else if (Path.GetExtension(_nameAndPath).ToLower().EndsWith("accdb")) {
                    CONNECT_MANAGED = string.Format(ACE_CONNECTION_STRING, _nameAndPath);
                }else {                    
                    CONNECT_MANAGED = realConnect.
                        AppendFormat("{0}{1};", ACCESS_CONNECTION_STRING, _nameAndPath).ToString();
                }
                _connect = new OleDbConnection(CONNECT_MANAGED);
                _connect.Open();
                // Return a DataTable with schema information about the tables of the database.
                DataTable columnsTable = _connect.GetSchema("Tables");
                //if there is a table with the name that is being sought then this method will return true.
                foreach (DataRow rw in columnsTable.Rows)
                {   //Table_Name
                    if (rw.ItemArray[2].ToString() == TableName) { return true; }
                }                
            }
            finally {                
                if (_connect != null) _connect.Close();
                _connect = null;
            }
            return false;
        }
        // uses the excel connection string make sure there are no falsely bold header rows or rows with smaller fonts or else
        //these rows will not be read into a datatable
        public DataTable GetDataTableFromExcel(string sql) {
            StringBuilder realConnect = new StringBuilder();
            string CONNECT_MANAGED = realConnect.AppendFormat("{0}{1}{2};", EXCEL_CONNECTION_STRING1, _nameAndPath, EXCEL_CONNECTION_STRING2).ToString();
            InitializeConnectorAndAdapter(CONNECT_MANAGED, sql);
            DataTable dt = new DataTable();
            _connect.Open();
            //since Createview can return an empty data table... work around problem... excel
            //fill must work with column definitions, else datatable has no rows... but initial
            //table format is retained (i.e. from excel or empty createview)
            try {
                _adapter.Fill(dt);
            }catch(Exception ex){
                throw ex;
            }finally {
                _connect.Close();
                _connect = null;
                _adapter = null;
            }
            //excel will return empty rows in the tab that was not read... delete them         
            foreach (DataRow row in dt.Rows)
            {
                bool blank = true;
                foreach (object x in row.ItemArray)
                {
                    if (x.ToString().Trim() != "") 
                    {
                        blank = false;
                        break;
                    }
                }
                if (blank) row.Delete();
            }
            dt.AcceptChanges();
            return dt;
        }
        public string ReturnSQLScalar(string sql){
            object obj = "";
            try {
                StringBuilder realConnect = new StringBuilder();
                string CONNECT_MANAGED = realConnect.AppendFormat("{0}{1};", ACCESS_CONNECTION_STRING, _nameAndPath).ToString();
                InitializeConnectorAndCommand(CONNECT_MANAGED,sql);
                _command.Connection.Open();
                // Scalar querys only returning one value... like "SELECT count(*) FROM DisturbanceTypes;"
                obj = _command.ExecuteScalar();
                if (obj == null) obj = -1;
                if (obj == DBNull.Value) obj = 0;
            }catch(Exception ex){
                throw ex;
            }finally {
                _command.Connection.Close();
                _command = null;
                _connect = null;
            }            
            return obj.ToString ();            
        }
        public DataTable GetDataTable(string sql) {
            StringBuilder realConnect = new StringBuilder();
            string CONNECT_MANAGED = "";
            //adapter is constructed here
            //is it is a legacy ZENREMEX-style database (manually exported from Excel), or is this
            //an Access database
            if(Path.GetExtension(_nameAndPath).ToLower().EndsWith("xls")){
                return GetDataTableFromExcel(sql);
                
            }else{
                //is it a Microsoft Access 2007 database?
                if (Path.GetExtension(_nameAndPath).ToLower().EndsWith("accdb"))
                {
                    CONNECT_MANAGED = string.Format(ACE_CONNECTION_STRING, _nameAndPath);
                }//assume it is a Microsoft Jet 4.0 Access database
                else{
                    CONNECT_MANAGED = realConnect.AppendFormat("{0}{1};", ACCESS_CONNECTION_STRING, _nameAndPath).ToString();
                }
            }
            InitializeConnectorAndAdapter(CONNECT_MANAGED, sql);
            DataTable dt = new DataTable();
            _connect.Open();
            //since Createview can return an empty data table... work around problem... excel
            //fill must work with column definitions, else datatable has no rows... but initial
            //table format is retained (i.e. from excel or empty createview)
            try {
                _adapter.Fill(dt);             
            }catch(Exception ex){
                throw ex;
            }finally {
                _connect.Close();
                _connect = null;
                _adapter = null;
            }
            return dt;                    
        }
        public void ExecuteSQLNonQuery(string sql) {
            StringBuilder realConnect = new StringBuilder();
            string CONNECT_MANAGED = realConnect.AppendFormat("{0}{1};", ACCESS_CONNECTION_STRING, _nameAndPath).ToString();
            InitializeConnectorAndCommand(CONNECT_MANAGED, sql);
            //command is available to open and execute
            try {
                
                _command.Connection.Open();
                _command.ExecuteNonQuery();
            }catch(Exception ex){
                throw ex;
            }finally {
                _command.Connection.Close();
                _command = null;
                _connect = null;
            }

	}

        //REFACTORING METHODS
        private void InitializeConnectorAndAdapter(string cnxString,string sql) {
            InitializeConnector(cnxString);
            if (_adapter == null) {
                _adapter = new OleDbDataAdapter(sql, _connect);
            }else{
                _adapter = null;
                _adapter = new OleDbDataAdapter(sql, _connect);
            }
        }
        private void InitializeConnectorAndCommand(string cnxString, string sql) {
            InitializeConnector(cnxString);
            if (_command == null) {
                _command = new OleDbCommand(sql, _connect);            
            }else {
                _command = null;
                _command = new OleDbCommand(sql, _connect);
            }        
        }
        private void InitializeConnector(string cnxString) {
            if (_connect == null) {
                _connect = new OleDbConnection(cnxString);
            }else {
                _connect = null;
                _connect = new OleDbConnection(cnxString);
            }        
        }

	}
}
