/*
 * Opens password-protected Jet connections to CIMSDB.mdb and stores and reads student and trainer
 * pictures as JPEG bytes. The database folder comes either from ControlClass.s_getDBPath or from a
 * folder the caller passes in. Each insert opens a connection, re-encodes the file through
 * ImageToStream, runs an update keyed on the ID and closes the connection in finally. getNetConn
 * stores its folder in strLanDataSource, and insertLanImage reuses it, so getNetConn must run
 * first. ImageToStream keeps the last Bitmap and one MemoryStream in fields, so calls share that
 * state.
 */
using System.Data.OleDb;
namespace VELLENO
{
    #region USING DIRECTIVES
    using System;
    using System.Data;
    using System.IO;
    using System.Drawing;
    using VELLENO.Class;
    #endregion
    class NewConnection
    {
        DataManager dManage = new DataManager();
        public OleDbConnection getConn()
        {
            OleDbCommand dmCommand;
            string strQuery = "";
            OleDbCommand odcCommand = new OleDbCommand();
            // The connection is returned already open, and the caller must close it; "/CIMSDB.mdb"
            // is appended to the configured folder.
            OleDbConnection myConnection = new OleDbConnection(@"Provider=Microsoft.Jet.OleDb.4.0;data source=" + ControlClass.s_getDBPath + "/CIMSDB.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER");
            myConnection.Open();
            return myConnection;
        }

        string strLanDataSource="";
        public OleDbConnection getNetConn(string strDataSource)
        {
            // Kept for insertLanImage; until the first call it is "", which yields the relative
            // source "/CIMSDB.mdb".
            strLanDataSource = strDataSource;

            OleDbCommand dmCommand;
            string strQuery = "";
            OleDbCommand odcCommand = new OleDbCommand();
            OleDbConnection myConnection = new OleDbConnection(@"Provider=Microsoft.Jet.OleDb.4.0;data source=" + strDataSource + "/CIMSDB.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER");
            myConnection.Open();
            return myConnection;
        }

        /// <summary>
        /// Shared buffer reused by every ImageToStream call.
        /// </summary>
        MemoryStream stream = new MemoryStream();
        public void insertImage(Int32 StudID, string imgPath)
        {
            OleDbConnection myConnection = getConn();
            try
            {
                string sqlStr = "update StudentReg set Picture = @Picture where StudID=" + StudID;
                OleDbCommand sqlCmd = new OleDbCommand(sqlStr, myConnection);
                // OleDb binds parameters by position, so this single parameter fills the one
                // @Picture placeholder.
                OleDbParameter paramData = sqlCmd.Parameters.Add("@Picture", SqlDbType.Image);
                paramData.Value = ImageToStream(imgPath);
                // Calls ImageToStream a second time, reloading and re-encoding the file just to
                // get the byte count.
                paramData.Size = ImageToStream(imgPath).Length;
                sqlCmd.ExecuteNonQuery();
            }
            finally
            {
                myConnection.Close();
            }
        }

        public void insertLanImage(Int32 StudID, string imgPath)
        {
            // Targets whichever folder the last getNetConn call recorded on this instance.
            OleDbConnection myConnection = getNetConn(strLanDataSource);
            try
            {
                string sqlStr = "update StudentReg set Picture = @Picture where StudID=" + StudID;
                OleDbCommand sqlCmd = new OleDbCommand(sqlStr, myConnection);
                OleDbParameter paramData = sqlCmd.Parameters.Add("@Picture", SqlDbType.Image);
                paramData.Value = ImageToStream(imgPath);
                paramData.Size = ImageToStream(imgPath).Length;
                sqlCmd.ExecuteNonQuery();
            }
            finally
            {
                myConnection.Close();
            }
        }

        Bitmap image;
        private byte[] ImageToStream(string imgPath)
        {
            // An empty path skips loading and re-encodes the Bitmap from the previous call; if
            // nothing was loaded yet, image is null and Save throws.
            if (imgPath != "")
            {
                // A copy is kept and the file's Bitmap disposed at once, so the file is not left
                // locked; the copy of the previous call is disposed once the new one is loaded.
                Bitmap previous = image;
                using (Bitmap file = new Bitmap(imgPath))
                {
                    image = new Bitmap(file);
                }
                if (previous != null)
                    previous.Dispose();
            }
            // Truncating first means ToArray holds only this encoding; otherwise a smaller image
            // would keep the tail bytes of a larger earlier one.
            stream.SetLength(0);
            image.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
            return stream.ToArray();
        }

        public byte[] retriveImage(int studID)
        {
            String sqlStr = "select Picture from StudentReg where StudID=" + studID;
            OleDbConnection myConnection = getConn();
            OleDbCommand sqlCmd = new OleDbCommand(sqlStr, myConnection);
            OleDbDataReader sdrReader = sqlCmd.ExecuteReader();
            Byte[] data = null;
            // Returns the bytes of the last row whose picture is non-empty; a DBNull picture turns
            // into "" through ToString and is skipped, so the result is null when no row has one.
            while (sdrReader.Read())
            {
                string a = sdrReader["Picture"].ToString();
                if (a != "")
                {
                    data = (byte[])sdrReader["Picture"];
                    MemoryStream ms = new MemoryStream(data);
                    // Image.FromStream throws if the stored bytes are not a decodable image.
                    Image img = Image.FromStream(ms);
                }
            }
            sdrReader.Close();
            myConnection.Close();
            return data;
        }

        public void insertTrainerImage(Int32 trainerID, string imgPath)
        {
            string sqlStr = "";
            OleDbConnection myConnection = getConn();
            try
            {
                // Same flow as insertImage but on TrainerDetails.TrainerPic, and the parameter
                // Size is left unset.
                sqlStr = "update TrainerDetails set TrainerPic = @Picture where TrainerID=" + trainerID;
                OleDbCommand sqlCmd = new OleDbCommand(sqlStr, myConnection);
                OleDbParameter paramData = sqlCmd.Parameters.Add("@Picture", SqlDbType.Image);
                paramData.Value = ImageToStream(imgPath);
                sqlCmd.ExecuteNonQuery();
            }
            finally
            {
                myConnection.Close();
            }
        }

        public byte[] retriveTrainerImage(int TrainerID)
        {
            String sqlStr = "select TrainerPic from TrainerDetails where TrainerID=" + TrainerID;
            OleDbConnection myConnection = getConn();
            OleDbCommand sqlCmd = new OleDbCommand(sqlStr, myConnection);
            OleDbDataReader sdrReader = sqlCmd.ExecuteReader();
            Byte[] data = null;
            // Same last-non-empty-row rule as retriveImage, applied to TrainerPic.
            while (sdrReader.Read())
            {
                string a = sdrReader["TrainerPic"].ToString();
                if (a != "")
                {
                    data = (byte[])sdrReader["TrainerPic"];
                    MemoryStream ms = new MemoryStream(data);
                    Image img = Image.FromStream(ms);
                }
            }
            myConnection.Close();
            return data;
        }
    }
}
