using System;
using System.Data.OleDb;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Class
{
    /// <summary>
    /// Holds one static connection and one static command shared by the whole application; the
    /// instance members read and close that same static connection.
    /// </summary>
    class DataManager
    {
        private string _dataSourceName = "";

        /// <summary>
        ///  Get and set the remote data source
        /// </summary>
        public string Data_Source_Name
        {
            get
            {
                return _dataSourceName;
            }
            set 
            {
              _dataSourceName = value;
            }
        }
        /// <summary>
        /// variable declaration
        /// </summary>
        public static bool _disconnectNetwrk = false;
        public static OleDbCommand cmd = new OleDbCommand();
        public static OleDbConnection conn;
        /// <summary>
        /// Instance property over a static field, so a value set through any instance is seen by
        /// every instance.
        /// </summary>
        public bool DisconnectNetwrk
        {
            get
            {
                return _disconnectNetwrk;
            }
            set
            {
                _disconnectNetwrk = value ;
                
            }
        }

        /// <summary>
        ///   Method to test the application database connection using OLEDB 
        /// </summary>
        /// <returns>True/False</returns>
        public  static bool funAppDBConnection()
        {
            // Replaces the shared connection and opens it only to prove the database file can be
            // reached; on success it is left closed, ready for GetConnection.
            conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + ControlClass.s_getDBPath + "/CIMSDB.mdb;Persist Security Info=True;Jet OLEDB:Database Password=<db-password>");
            try
            {
                conn.Open();
                conn.Close();
            }
            catch (Exception e)
            {
                getSettings.Message_Error(e.Message);
                return false;
            }

            return true;
        }

 
        /// <summary>
        ///   Method to connect to the database on the network 
        /// using OLEDB 
        /// </summary>
        /// <param name="dataSource"></param>
        /// <returns>True/False</returns>
        public static bool funConnectToNetwrk(string dataSource)
        {
            // Same check as funAppDBConnection but against the given folder; the replaced
            // connection becomes the one every later caller uses.
            conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dataSource + "/CIMSDB.mdb;Persist Security Info=True;Jet OLEDB:Database Password=<db-password>");
            try
            {
                conn.Open();
                conn.Close();
            }
            catch (Exception e)
            {
                getSettings.Message_Error(e.Message);
                return false;
            }

            return true;
        }
       

        /// <summary>
        ///method to open the db connection,
        /// asking to retry or exit when it fails
        /// </summary>
        public  static void GetConnection()
        {

            // Repeats only when the user answers Yes after a failure; reaching break means the
            // connection is open or was already not closed.
            while (true)
            {
                try
                {
                    if (conn.State == ConnectionState.Closed)
                    {
                            conn.Open();
                    }
                    // Handle OLEDB connection issue when connection with network's data file closes
                    else
                    {
                        // An open connection to a network file can go stale when the network
                        // drops, so it is closed and reopened; a failed reopen goes to the retry
                        // prompt.
                        System.Boolean nwIsConAvailable = System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable();

                        if (nwIsConAvailable == false)
                        {
                            conn.Close();
                            conn.Open();

                        }
                    }
                }
                catch (Exception)
                {
                    if (MessageBox.Show("Error connecting to database. Do you want to retry?\n Click \"Yes\" to try again and \"No\" to Exit Application. ", "CIMS DATABASE CONNECTION", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                    {
                        continue;
                    }
                    else
                    {
                        frmMainMDI.boolForceToClose = true;
                        // Ends the process, so nothing after this runs.
                        Environment.Exit(0);
                    }

                }
                break;
            }
        }

        /// <summary>
        /// Every caller gets the same command object, so text and parameters set by one caller stay
        /// until the next caller overwrites them.
        /// </summary>
        public static OleDbCommand getCommand()
        {
            cmd.Connection = conn;
            cmd.CommandType = System.Data.CommandType.Text;
            return cmd;
        }

        /// <summary>
        ///   get the status of db connection
        ///  like processing, open, not available
        /// </summary>
        /// <returns></returns>
        public ConnectionState GetConnectionState()
        {
            return conn.State;
        }

        /// <summary>
        ///close db connection if it is active
        /// </summary>
        public void CloseConnection()
        {
            // Only the Open state is closed; a connection that is connecting or executing is left
            // as it is.
            if (conn.State == ConnectionState.Open)
            {
                conn.Close();
            }
        }

        private OleDbConnection desconn = new OleDbConnection();
        private OleDbCommand descmd = new OleDbCommand();
        private string m_MdbFileName = "";
        private string M_desStr = "";
        public string sourceName = "";

        public DataManager()
        { }
        /// <summary>
        ///   get db connection
        /// </summary>
        /// <returns></returns>
        public OleDbConnection Connect()
        {
            // Unlike GetConnection, every failure here is swallowed, so callers must check State;
            // if the connection was never created, null is returned.
            try
            {
                if (conn.State == ConnectionState.Closed)
                {
                    
                    conn.Open();
                }
                // Handle OLEDB connection issue when connection with network's data file closes
                else
                {
                    System.Boolean nwIsConAvailable = System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable();

                    if (nwIsConAvailable == false)
                    {
                        conn.Close();
                        conn.Open();

                    }
                }
            }
            catch (Exception)
            {


            }
          


            return conn;
        }

    }
}
