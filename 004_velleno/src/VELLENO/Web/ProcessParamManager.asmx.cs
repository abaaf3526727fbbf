/*
 * Stores and reads reservation records (Reservation) and their placement rows
 * (Reservation_ParametryRazmesc) in SQL Server for script and SOAP callers, and returns most
 * results as XML text built by hand. Each web method opens its own connection from the
 * sqlConnectionString entry and splices values into the SQL text, passing them through SqlText or
 * SqlNumber first. Most methods catch exceptions and return an empty string. The identity that
 * CreateProcess returns is the key used by UpdateProcess and DeleteBronRazm, and by the Parent
 * values that UpdateRazm writes and RetrieveRazm reads. RetrieveRazm and RetrieveRazmFilter call
 * GetPictureName once per row to fill ImageName. GetPicture reads image files from the static
 * FilesFolder and checks each path with IsInsideFolder.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Services;
using System.Data.SqlClient;
using System.Data.Sql;
using System.Xml.Linq;
using System.Text;
using System.Drawing;
using System.Configuration;
using System.Net;
using System.Globalization;

using System.IO;

namespace VELLENO.Web
{
    /// <summary>
    /// Create parameter of process 
    /// </summary>
    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    [System.Web.Script.Services.ScriptService]
    [ToolboxItem(false)]
    public class ProcessParamManager : System.Web.Services.WebService
    {        
        /// <summary>
        /// Inserts one Reservation row and returns its new identity as text, or an empty string
        /// when the database step fails. Name, Gorod and UserID come from the first matching
        /// descendant elements of xmlContent, found at any depth. tipBroni comes from the
        /// parameter. The XML is parsed before the try block. A malformed document, or one that
        /// lacks any of the three elements, therefore throws to the caller instead of returning an
        /// empty string.
        /// </summary>
        [WebMethod]
        public string CreateProcess(string xmlContent, string tipBroni)
        {
            // The new GUID fills the Uid column only. The value returned to the caller is the
            // database identity, not this GUID.
            string uid = Guid.NewGuid().ToString();
            XDocument doc = XDocument.Parse(xmlContent);
            XElement root = doc.Root;
            // FirstOrDefault gives null when the element is missing, and reading Value on it then
            // throws before any connection is opened.
            string name = root.Descendants("Name").FirstOrDefault().Value;
            string gorod = root.Descendants("Gorod").FirstOrDefault().Value;
            string UserID = root.Descendants("UserID").FirstOrDefault().Value;

            System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
            try
            {
                // The connection string is looked up by name on each call. If the entry is
                // missing, ToString on null throws inside the try, and the method returns an empty
                // string.
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();
                //run insert sql query
                string sqlInsert = String.Format("INSERT INTO Reservation (Uid, Name, Gorod, TipBroni, [User], CreatedDate) VALUES(N'{0}',N'{1}',N'{2}',N'{3}',{4}, getdate())", uid, SqlText(name), SqlText(gorod), SqlText(tipBroni), SqlNumber(UserID));

                // The batch ends with SELECT SCOPE_IDENTITY(), which returns the identity produced
                // by this insert in this scope. Triggers and other sessions do not change it.
                // UserID goes through SqlNumber, so a value such as "12a" throws FormatException
                // and no row is inserted.
                sqlDa.InsertCommand = new SqlCommand(sqlInsert + "; SELECT SCOPE_IDENTITY() id", sqlConnection1);
                // Fill runs only the SelectCommand. Pointing it at the insert command is what
                // makes Fill execute the insert and capture the identity row.
                sqlDa.SelectCommand = sqlDa.InsertCommand;
                DataSet dsInsert = new DataSet();
                // The INSERT yields no result set, so the only table filled is the one-row,
                // one-column result of the SELECT. For a new identity of 57, Tables[0] holds one
                // row containing 57.
                sqlDa.Fill(dsInsert);
                StringBuilder identity = new StringBuilder();
                // The loop joins every row, but this batch returns a single row, so the result is
                // that one identity, for example "57".
                foreach (System.Data.DataRow dr in dsInsert.Tables[0].Rows)
                {
                    identity.Append(dr[0].ToString());
                }
                sqlConnection1.Close();
                return identity.ToString();

            }
            catch (Exception ex)
            {
                // Closing here also releases the connection when Open, the insert or Fill throws.
                // Calling Close on a connection that never opened does nothing.
                sqlConnection1.Close();
                return string.Empty;
            }
        }

        /// <summary>
        /// Returns the two configured settings as a small XML document that is not wrapped in a
        /// try. The values are appended without XML escaping. StringBuilder.Append ignores null, so
        /// a missing setting produces an empty element rather than an error.
        /// </summary>
        [WebMethod]
        public string GetHost()
        {
            StringBuilder strOutput = new StringBuilder();
            strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
            strOutput.Append(@"<AppSettings>");
            strOutput.Append("<HostElma>");
            strOutput.Append(ConfigurationManager.AppSettings["HostElma"]);
            strOutput.Append("</HostElma>");
            strOutput.Append("<ApplicationToken>");
            strOutput.Append(ConfigurationManager.AppSettings["ApplicationToken"]);
            strOutput.Append("</ApplicationToken>");
            strOutput.Append("</AppSettings>");
            return strOutput.ToString();
        }

        /// <summary>
        /// Changes TipBroni on the Reservation row whose id matches. The method returns an empty
        /// string on success and also on any failure, so the caller cannot tell the two apart from
        /// the result. An id that is not a whole number makes SqlNumber throw inside the try, and
        /// nothing is updated.
        /// </summary>
        [WebMethod]
        public string UpdateProcess(string id, string tipBroni)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();

                //run update sql query
                string sqlUpdate = String.Format("UPDATE Reservation  SET TipBroni = N'{0}' WHERE id = {1}", SqlText(tipBroni), SqlNumber(id));
                // The data adapter only holds the command. ExecuteNonQuery runs it directly, and
                // the number of affected rows is discarded, so an id with no matching row is not
                // reported.
                sqlDa.UpdateCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                sqlDa.UpdateCommand.ExecuteNonQuery();

                sqlConnection1.Close();
                return "";

            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Sets IsConform to 1 on every placement row that matches Rayon, Tip and Period and whose
        /// parent Reservation has the given Gorod. The update may touch several rows or none, and
        /// neither case is reported. Period must be a whole number for SqlNumber. Otherwise the
        /// exception is caught and an empty string comes back with no change.
        /// </summary>
        [WebMethod]
        public string SetConform(string Gorod, string Rayon, string Tip, string Period)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();

                //run update sql query
                string sqlUpdate = String.Format("UPDATE Reservation_ParametryRazmesc SET IsConform = 1 WHERE parent in (select id from reservation r where Gorod = N'{0}') and Rayon = N'{1}' and Tip = N'{2}' and Period={3}", SqlText(Gorod), SqlText(Rayon), SqlText(Tip), SqlNumber(Period));
                // Only the city test goes through the subquery on reservation. Rayon, Tip and
                // Period are compared on the placement rows themselves.
                sqlDa.UpdateCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                sqlDa.UpdateCommand.ExecuteNonQuery();

                sqlConnection1.Close();
                return "";

            }
            catch (Exception ex)
            {
                return string.Empty;
            }
        }        

        /// <summary>
        /// Removes one reservation together with all of its placement rows. The children are
        /// deleted before the parent, so no Reservation_ParametryRazmesc row is left pointing at a
        /// removed Reservation id. The two statements run separately without a transaction, so a
        /// failure in the second one leaves the children already gone. The method still returns an
        /// empty string in that case.
        /// </summary>
        [WebMethod]
        public string DeleteBronRazm(string id)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();

                //run delete sql query
                string sqlUpdate = String.Format("DELETE FROM Reservation_ParametryRazmesc WHERE Parent = {0}", SqlNumber(id));
                // The first statement clears the child rows whose Parent equals id. Zero matching
                // rows is not an error, and execution continues to the parent delete.
                sqlDa.DeleteCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                sqlDa.DeleteCommand.ExecuteNonQuery();

                // The same variable and adapter slot are reused for the parent delete. The value
                // of id passes through SqlNumber a second time and yields the same text.
                sqlUpdate = String.Format("DELETE FROM Reservation WHERE Id = {0}", SqlNumber(id));
                sqlDa.DeleteCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                sqlDa.DeleteCommand.ExecuteNonQuery();
                
                sqlConnection1.Close();
                return "";

            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Marks the reservation's process rows as deleted rather than removing them. IsDeleted is
        /// set to 1 on every P_OsuschestvlenieSdelki1 row whose IdBron matches. The Reservation row
        /// and its placement rows are left in place.
        /// </summary>
        [WebMethod]
        public string DeleteProcess(string idBron)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();

                //run delete sql query
                string sqlUpdate = String.Format("UPDATE P_OsuschestvlenieSdelki1 SET IsDeleted=1 WHERE IdBron = {0}", SqlNumber(idBron));
                sqlDa.UpdateCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                sqlDa.UpdateCommand.ExecuteNonQuery();
               
                sqlConnection1.Close();
                return "";

            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }        

        /// <summary>
        /// Turns an image into a byte array through the System.Drawing ImageConverter. It is public
        /// and static but not a web method. GetPicture calls it after loading a file and disposes
        /// the image itself afterwards.
        /// </summary>
        public static byte[] ImageToByte(Image img)
        {
            ImageConverter converter = new ImageConverter();
            return (byte[])converter.ConvertTo(img, typeof(byte[]));
        }

        // The document host's files folder (setting ElmaFilesFolder; the host's own folder where none is set).
        static readonly string FilesFolder = ConfigurationManager.AppSettings["ElmaFilesFolder"] ?? "C:\\ELMA3-Standart\\UserConfig\\Files\\";

        /// <summary>
        /// Loads a .jpg or .png from FilesFolder into the out parameter image. When imageName
        /// parses as a GUID, it first looks up the fs_files row with that uid and uses that row's
        /// id as the file's base name; otherwise imageName itself is the base name. Whenever it
        /// returns normally, the result is an empty string. The data travels only through image,
        /// which stays null when no file is found, a path is rejected, loading fails, or the size
        /// equals length. imageName is never reassigned, so the ref value comes back unchanged.
        /// </summary>
        [WebMethod]
        public string GetPicture(ref string imageName, int length, out byte[] image)
        {
            string strBuffer = imageName;
            Guid newGUID;
            // The query text contains imageName only after it has parsed as a GUID. Any other name
            // skips the database and is used as a file name directly.
            if (Guid.TryParse(imageName, out newGUID))
            {
                SqlConnection sqlConnection1 = new SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();

                SqlDataAdapter sqlDa = new SqlDataAdapter();
                // This database step is outside any try block. A connection or query failure
                // propagates to the caller instead of producing an empty result.
                sqlDa.SelectCommand = new SqlCommand(String.Format("select id from fs_files where uid = N'{0}'", imageName), sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                // When several fs_files rows share the uid, the last one read wins. When none
                // match, strBuffer still holds the GUID text, and that text becomes the file name.
                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strBuffer = dr[0].ToString();
                }
                sqlConnection1.Close();
            }
            // The name is appended directly to the folder string. For this to work, the
            // ElmaFilesFolder setting has to end with a separator. For example, a folder
            // "D:\files" and id 42 give "D:\files42.jpg", which IsInsideFolder then rejects.
            string strPathPicture = FilesFolder + strBuffer +".jpg";
            Image imageSource = null;
            // An out parameter must be assigned on every return path, so image is cleared before
            // the first early return.
            image = null;
            // A name such as "..\..\x" resolves outside FilesFolder, so the method returns with
            // image still null.
            if (!IsInsideFolder(strPathPicture, FilesFolder))
                return string.Empty;
            if (File.Exists(strPathPicture))
            {
                // An equal size counts as "caller already has this file". The caller passes the
                // byte count it holds, and a match returns no data. A length of -1 never matches.
                if (length == new FileInfo(strPathPicture).Length)
                    return string.Empty;
                try
                {
                    // The true argument asks GDI+ to apply the file's embedded colour management.
                    // A file that is not a valid image throws here. The empty catch leaves
                    // imageSource null, so image comes back null.
                    imageSource = Image.FromFile(strPathPicture, true);
                }
                catch (Exception ex) { }
            }
            else
            {
                // The .png name is tried only when no .jpg exists. A .jpg that exists but fails to
                // load does not fall through to the .png.
                strPathPicture = FilesFolder + strBuffer + ".png";
                // The path has changed, so the folder check is repeated before the .png file is
                // touched.
                if (IsInsideFolder(strPathPicture, FilesFolder) && File.Exists(strPathPicture))
                {
                    if (length == new FileInfo(strPathPicture).Length)
                        return string.Empty;
                    try
                    {
                        imageSource = Image.FromFile(strPathPicture, true);
                    }
                    catch (Exception ex) { }
                }
            }

            try
            {
                // Conversion runs only when a file was actually loaded. A conversion failure is
                // swallowed and image stays null.
                if (imageSource != null)
                {
                    image = ProcessParamManager.ImageToByte(imageSource);
                }
            }
            catch (Exception exception)
            {
            }
            finally
            {
                // Image.FromFile keeps the file open until the image is disposed. Disposing in
                // finally releases it whether or not conversion succeeded.
                if (imageSource != null)
                    imageSource.Dispose();
            }
            return string.Empty;
        }

        /// <summary>
        /// Finds the stored file name of a produced layout for one reservation and placement row.
        /// It is called by RetrieveRazm and RetrieveRazmFilter and is not itself a web method. The
        /// method first tries an exact match on rayon, tip, format and period. If no row matches,
        /// it falls back to any layout file of the reservation. It returns null when neither query
        /// finds a row, and an empty string on any exception. id and period must be whole numbers
        /// for SqlNumber, or the method ends in the catch block.
        /// </summary>
        public string GetPictureName(string id, string rayon, string tip, string format, string period, string tipBroni, string gorod)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();

                // For tipBroni "3", rayon is replaced with the Rayon of an IsSocial stand in gorod
                // before matching. If no such stand exists, the rayon passed in is kept.
                // RetrieveRazm passes an empty gorod and RetrieveRazmFilter passes its filter
                // city.
                if (tipBroni == "3")
                {
                    sqlDa.SelectCommand = new SqlCommand("SELECT Rayon FROM elma3.dbo.Stendy s " +
                        String.Format(" WHERE Gorod = N'{0}' and IsSocial = 1", SqlText(gorod)), sqlConnection1);
                    DataSet dsSoc = new DataSet();
                    sqlDa.Fill(dsSoc);
                    string str = null;
                    // When several social stands exist for the city, the last row returned decides
                    // the rayon.
                    foreach (System.Data.DataRow dr in dsSoc.Tables[0].Rows)
                    {
                        str = dr[0].ToString();
                        rayon = str;
                    }
                }

                // The joins run from the process row whose IDBron equals id, to its child workflow
                // instances, their P_IzgotovlenieISoglasovani records, and the _V rows matching
                // rayon, tip, format and period. From there they follow IzgotovlennyyMaket to the
                // File, then to the Document and its current DocumentVersion, whose File column is
                // returned.
                sqlDa.SelectCommand = new SqlCommand("SELECT dv.[File] FROM elma3.dbo.P_OsuschestvlenieSdelki1 p, elma3.dbo.WorkflowInstance w, " +
                    "[Elma3].[dbo].[P_IzgotovlenieISoglasovani] i , [Elma3].[dbo].[P_IzgotovlenieISoglasovani_V] iz, [Elma3].[dbo].[File] f, elma3.dbo.Document d, elma3.dbo.DocumentVersion dv " +
                    String.Format("WHERE p.IDBron = {0} and w.ParentInstance = p.WorkflowInstance and i.WorkflowInstance = w.id and iz.Parent = i.id and f.id = iz.IzgotovlennyyMaket and d.id = f.id and d.CurrentVersion = dv.Id and iz.Rayon = N'{1}' and iz.Tip = N'{2}' and iz.Format=N'{3}' and iz.Period={4} ", SqlNumber(id), SqlText(rayon), SqlText(tip), SqlText(format), SqlNumber(period)), sqlConnection1);

                DataSet ds = new DataSet();
                sqlDa.Fill(ds);
                string file = null;
                // The flag records whether any row came back. A matching row whose File is NULL
                // yields an empty string and still skips the fallback, because DBNull converts to
                // empty text.
                bool bNotExists = true;
                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    file = dr[0].ToString();
                    bNotExists = false;
                }

                if (bNotExists)
                {
                    // The fallback ignores rayon, tip, format and period. It follows
                    // M_PIIS_IzgotovlennyyMaket1.Child instead, so any layout file attached to the
                    // reservation's process can be returned.
                    sqlDa.SelectCommand = new SqlCommand("SELECT dv.[File] FROM elma3.dbo.P_OsuschestvlenieSdelki1 p, elma3.dbo.WorkflowInstance w, " +
                        "[Elma3].[dbo].[P_IzgotovlenieISoglasovani] i , [Elma3].[dbo].[M_PIIS_IzgotovlennyyMaket1] iz, [Elma3].[dbo].[File] f, elma3.dbo.Document d, elma3.dbo.DocumentVersion dv " +
                        String.Format("WHERE p.IDBron = {0} and w.ParentInstance = p.WorkflowInstance and i.WorkflowInstance = w.id and iz.Parent = i.id and f.id = iz.Child and d.id = f.id and d.CurrentVersion = dv.Id", SqlNumber(id)), sqlConnection1);
                    DataSet ds1 = new DataSet();
                    sqlDa.Fill(ds1);
                    file = null;
                    // As with the first query, the last row wins when several files match. No row
                    // leaves file null.
                    foreach (System.Data.DataRow dr in ds1.Tables[0].Rows)
                    {
                        file = dr[0].ToString();
                    }
                }
                sqlConnection1.Close();
                return file;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Applies a batch of placement-row changes. Each child element of the XML root describes
        /// one row and is processed in document order. IDRazm "-1" inserts a new row. Any other
        /// IDRazm deletes the row when Stend has no child elements and updates it otherwise. The
        /// ids listed under Deleted are removed afterwards. The result is the identity of the last
        /// inserted row, or an empty string when nothing was inserted or anything failed. There is
        /// no transaction, so changes made for earlier elements stay when a later element fails.
        /// </summary>
        [WebMethod]
        public string UpdateRazm(string xmlRazm)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();
                StringBuilder strUid = new StringBuilder();
                XDocument doc = XDocument.Parse(xmlRazm);
                XElement root = doc.Root;

                foreach (XElement nd in root.Elements())
                {
                    // Tip, District, Format, Period, IDRazm, Parent and Stend are required in each
                    // element. If any is missing, reading it throws, and the whole call returns an
                    // empty string after the earlier elements have already been written.
                    string Tip = nd.Descendants("Tip").FirstOrDefault().Value;
                    string District = nd.Descendants("District").FirstOrDefault().Value;
                    string Format = nd.Descendants("Format").FirstOrDefault().Value;
                    string Period = nd.Descendants("Period").FirstOrDefault().Value;
                    string IDRazm = nd.Descendants("IDRazm").FirstOrDefault().Value;
                    string Parent = nd.Descendants("Parent").FirstOrDefault().Value;
                    // ToString keeps the outer XML, including the Stend tag itself, rather than
                    // only its text. For example, "<Stend><S>1</S></Stend>" is stored whole in
                    // MarkStend and reparsed below.
                    string Stend = nd.Descendants("Stend").FirstOrDefault().ToString();
                    string Deleted = "";
                    if (nd.Descendants("Deleted").FirstOrDefault() != null)
                        Deleted = nd.Descendants("Deleted").FirstOrDefault().ToString();

                    // The comparison is an exact string match, so " -1" or "-01" is treated as an
                    // existing id and sent to the update or delete branch.
                    if (IDRazm == "-1")
                    {
                        string Uid = Guid.NewGuid().ToString();
                        string ssTip = nd.Descendants("Tip").FirstOrDefault().Value;
                        string ssDistrict = nd.Descendants("District").FirstOrDefault().Value;
                        string ssFormat = nd.Descendants("Format").FirstOrDefault().Value;
                        string ssPeriod = nd.Descendants("Period").FirstOrDefault().Value;
                        string ssParent = nd.Descendants("Parent").FirstOrDefault().Value;
                        string ssStend = Stend;

                        string sqlInsertRazm = String.Format("INSERT INTO Reservation_ParametryRazmesc (Parent, Uid, Rayon, Tip, Format, MarkStend, Period) " +
                            " VALUES({0},N'{1}',N'{2}',N'{3}',N'{4}',N'{5}',{6})", SqlNumber(ssParent), Uid, SqlText(ssDistrict), SqlText(ssTip), SqlText(ssFormat), SqlText(ssStend), SqlNumber(ssPeriod));
                        // The identity is captured as in CreateProcess. The SELECT
                        // SCOPE_IDENTITY() step returns the id of the row just inserted, and Fill
                        // runs the insert through the SelectCommand.
                        sqlDa.InsertCommand = new SqlCommand(sqlInsertRazm + "; SELECT SCOPE_IDENTITY() id", sqlConnection1);
                        sqlDa.SelectCommand = sqlDa.InsertCommand;
                        DataSet ds = new DataSet();
                        sqlDa.Fill(ds);
                        // Clearing before each insert means only the last inserted row's identity
                        // is returned. For example, two inserts producing 101 and 102 return
                        // "102".
                        strUid.Clear();
                        foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                        {
                            strUid.Append(dr[0].ToString());
                        }
                    }
                    else
                    {
                        // A Stend with no child elements, such as "<Stend />", deletes the
                        // existing row instead of updating it. Parent is not checked in this
                        // delete.
                        if (XDocument.Parse(Stend).Root.Elements().Count() == 0)
                        {
                            //delete sql query
                            string sqlDelete = String.Format("DELETE FROM Reservation_ParametryRazmesc WHERE id = {0} ", SqlNumber(IDRazm));
                            sqlDa.DeleteCommand = new SqlCommand(sqlDelete, sqlConnection1);
                            sqlDa.DeleteCommand.ExecuteNonQuery();
                        }
                        else
                        {
                            //update sql query                   
                            string sqlUpdate = String.Format("UPDATE Reservation_ParametryRazmesc  SET MarkStend = N'{0}', Rayon = N'{3}', Tip=N'{4}', Format=N'{5}', Period={6}  " +
                                "WHERE Parent = {1} and Id = N'{2}'", SqlText(Stend), SqlNumber(Parent), SqlText(IDRazm), SqlText(District), SqlText(Tip), SqlText(Format), SqlNumber(Period));
                            // The update matches on both Parent and Id, so an IDRazm that belongs
                            // to another reservation changes nothing. IDRazm is passed in quotes
                            // through SqlText, while the other keys go through SqlNumber. Stend is
                            // saved as the complete outer XML.
                            sqlDa.UpdateCommand = new SqlCommand(sqlUpdate, sqlConnection1);
                            sqlDa.UpdateCommand.ExecuteNonQuery();
                        }
                    }

                    // Deletions run after this element's own insert, update or delete, so a listed
                    // id is removed even if the same element just updated it.
                    if (Deleted.Length > 0)
                    {
                        foreach (XElement ndDeleted in XDocument.Parse(Deleted).Root.Elements())
                        {
                            // Despite the variable name, each value is a numeric row id. A
                            // non-numeric entry makes SqlNumber throw and ends the whole batch.
                            string Uid = ndDeleted.Value;
                            string sqlDelete = String.Format("DELETE FROM Reservation_ParametryRazmesc WHERE id = {0} ", SqlNumber(Uid));
                            sqlDa.DeleteCommand = new SqlCommand(sqlDelete, sqlConnection1);
                            sqlDa.DeleteCommand.ExecuteNonQuery();
                        }
                    }
                }
                sqlConnection1.Close();
                return strUid.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Returns the first column of the P_OsuschestvlenieSdelki1 rows whose ID equals processId,
        /// wrapped in Processes/Process/ID elements. Because the query is SELECT *, which column
        /// comes first depends on the table's column order. processId is an int, so its text
        /// contains only digits and possibly a minus sign.
        /// </summary>
        [WebMethod]
        public string RetrieveProcess(int processId)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();

                SqlDataAdapter sqlDa = new SqlDataAdapter();
                sqlDa.SelectCommand = new SqlCommand("SELECT * FROM P_OsuschestvlenieSdelki1 WHERE ID = " + processId.ToString().Replace("'", "''"), sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Processes>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<Process>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"</Process>");
                }

                strOutput.Append(@"</Processes>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }


        /// <summary>
        /// Returns the user's id, full name and city, and two 'True'/'False' flags for membership
        /// in two specific groups, as Users/User XML. The CASE maps each city group name to a city
        /// value. The WHERE clause keeps exactly the same nine group names, so gorod is never NULL.
        /// A user who belongs to two of these groups gets two User elements, and a user who belongs
        /// to none gets an empty Users element. userId must be a whole number.
        /// </summary>
        [WebMethod]
        public string RetrieveUser(string userId)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();

                SqlDataAdapter sqlDa = new SqlDataAdapter();
                sqlDa.SelectCommand = new SqlCommand(String.Format("SELECT u.id, u.fullname, "+
" (CASE ug.name WHEN N'Сотрудники города Самара' THEN N'Самара' "+
" WHEN N'Сотрудники города Казань (Центральный Офис)' THEN N'Казань' "+
" WHEN N'Сотрудники города Казань (КАЗГОРЖИЛРЕКЛАМА)' THEN N'Казань' "+
" WHEN N'Сотрудники города Москва' THEN N'Москва' "+
" WHEN N'Сотрудники города Набережные Челны' THEN N'Набережные Челны' "+
" WHEN N'Сотрудники города Нижний Новгород' THEN N'Нижний Новгород' "+
" WHEN N'Сотрудники города Пермь' THEN N'Пермь' "+
" WHEN N'Сотрудники города Санкт-Петербург' THEN N'Санкт-Петербург' "+
" WHEN N'Сотрудники города Тольятти' THEN N'Тольятти' "+
" END) gorod, "+
"CASE (select ug1.name from elma3.dbo.UserGroup ug1, elma3.dbo.UserGroup_User_Map mapUG1 where "+
"mapUG1.UserId = u.Id and mapUG1.GroupId = ug1.Id and ug1.name=N'Администраторы сайта бронирования') WHEN N'Администраторы сайта бронирования' THEN N'True' ELSE 'False' END, "+
" CASE (select ug2.name from elma3.dbo.UserGroup ug2, elma3.dbo.UserGroup_User_Map mapUG2 where "+
"mapUG2.UserId = u.Id and mapUG2.GroupId = ug2.Id and ug2.name=N'Руководители отделов продаж') WHEN N'Руководители отделов продаж' THEN N'True' ELSE 'False' END "+
"FROM [User] u, UserGroup ug, UserGroup_User_Map mapUG "+
" WHERE u.ID = {0} and mapUG.UserId = u.Id "+
"and mapUG.GroupId = ug.Id " +
" and (ug.Name = N'Сотрудники города Самара' " +
" or ug.Name = N'Сотрудники города Казань (Центральный Офис)' " +
" or ug.Name = N'Сотрудники города Казань (КАЗГОРЖИЛРЕКЛАМА)' " +
" or ug.Name = N'Сотрудники города Москва' " +
" or ug.Name = N'Сотрудники города Набережные Челны' " +
" or ug.Name = N'Сотрудники города Нижний Новгород' " +
" or ug.Name = N'Сотрудники города Пермь' " +
" or ug.Name = N'Сотрудники города Санкт-Петербург' " +
" or ug.Name = N'Сотрудники города Тольятти')", SqlNumber(userId)), sqlConnection1);

                // The flag columns are correlated subqueries. Each yields the group name when the
                // user belongs to that group and NULL otherwise, and the outer CASE turns that
                // into 'True' or 'False'.
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Users>");

                // Values are appended without XML escaping, so a full name containing '<' or '&'
                // produces XML that does not parse.
                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<User>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<FullName>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</FullName>");
                    strOutput.Append(@"<Gorod>");
                    strOutput.Append(dr[2].ToString());
                    strOutput.Append(@"</Gorod>");
                    strOutput.Append(@"<IsAdmin>");
                    strOutput.Append(dr[3].ToString());
                    strOutput.Append(@"</IsAdmin>");
                    strOutput.Append(@"<IsROP>");
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</IsROP>");
                    strOutput.Append(@"</User>");
                }

                strOutput.Append(@"</Users>");                
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Lists every placement row of the reservation idProc, highest Id first. Each row is
        /// combined with its period name, the parent reservation's name, type, creator's full name
        /// and creation date, and an ImageName found by GetPictureName. Every row triggers
        /// GetPictureName, which opens a new connection and runs two or three queries. For example,
        /// 10 rows cost up to 30 extra queries. idProc must be a whole number, or the result is an
        /// empty string.
        /// </summary>
        [WebMethod]
        public string RetrieveRazm(string idProc)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();
                // The user's full name and the period name come from scalar subqueries, so a
                // missing user or period yields an empty element rather than dropping the row.
                sqlDa.SelectCommand = new SqlCommand(String.Format("SELECT r.Id, r.Rayon, r.Tip, r.Format, r.MarkStend, r.Period, " +
                    " (select NazvaniePerioda from PeriodRazmescheniya p where r.Period = p.Id), " +
                    " r0.Name, r0.TipBroni, (select u.FullName from [User] u where id = r0.[User]), r0.CreatedDate, r0.Id [Parent], r.IsConform" +
                    " FROM Reservation_ParametryRazmesc r, Reservation r0 " +
                    "WHERE Parent={0} and Parent = r0.Id ORDER BY ID DESC", SqlNumber(idProc)), sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Razm>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<OneRazm>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<Rayon>");
                    string Rayon = dr[1].ToString();
                    strOutput.Append(Rayon);
                    strOutput.Append(@"</Rayon>");
                    strOutput.Append(@"<Tip>");
                    string Tip = dr[2].ToString();
                    strOutput.Append(Tip);
                    strOutput.Append(@"</Tip>");
                    strOutput.Append(@"<Format>");
                    string Format = dr[3].ToString();
                    strOutput.Append(Format);
                    strOutput.Append(@"</Format>");
                    strOutput.Append(@"<MarkStend>");
                    // MarkStend holds the outer XML saved by UpdateRazm and is appended unescaped,
                    // so it appears in the output as nested elements, not as text.
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</MarkStend>");
                    strOutput.Append(@"<Period>");
                    string Period = dr[5].ToString();
                    strOutput.Append(Period);
                    strOutput.Append(@"</Period>");
                    strOutput.Append(@"<PeriodName>");
                    strOutput.Append(dr[6].ToString());
                    strOutput.Append(@"</PeriodName>");
                    strOutput.Append(@"<BronName>");
                    strOutput.Append(dr[7].ToString());
                    strOutput.Append(@"</BronName>");
                    strOutput.Append(@"<TipBroni>");
                    string TipBroni = dr[8].ToString();
                    strOutput.Append(TipBroni);
                    strOutput.Append(@"</TipBroni>");
                    strOutput.Append(@"<UserFIO>");
                    strOutput.Append(dr[9].ToString());
                    strOutput.Append(@"</UserFIO>");
                    strOutput.Append(@"<CreatedDate>");
                    strOutput.Append(dr[10].ToString());
                    strOutput.Append(@"</CreatedDate>");
                    strOutput.Append(@"<Parent>");
                    strOutput.Append(dr[11].ToString());
                    strOutput.Append(@"</Parent>");
                    strOutput.Append(@"<ImageName>");
                    // The reservation id from column 11 is what GetPictureName matches against
                    // p.IDBron. An empty gorod is passed, so a TipBroni "3" lookup of social
                    // stands is by empty city. A null result from GetPictureName appends nothing.
                    strOutput.Append(GetPictureName(dr[11].ToString(), Rayon, Tip, Format, Period, TipBroni, ""));
                    strOutput.Append(@"</ImageName>");
                    strOutput.Append(@"<IsConform>");
                    strOutput.Append(dr[12].ToString());
                    strOutput.Append(@"</IsConform>");

                    strOutput.Append(@"</OneRazm>");
                }

                strOutput.Append(@"</Razm>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Filter for RetrieveRazm
        /// </summary>
        [WebMethod]
        public string RetrieveRazmFilter(string gorod, string period, string tip)
        {
            // Lists placement rows across all reservations of one city, period and tip, highest Id
            // first, in the same OneRazm layout as RetrieveRazm. The city filter is applied to
            // Reservation.Gorod, the period and tip filters to the placement row. Unlike
            // RetrieveRazm, the filter city is passed on to GetPictureName, so social-stand
            // lookups for TipBroni "3" use that city.
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                SqlDataAdapter sqlDa = new SqlDataAdapter();
                sqlDa.SelectCommand = new SqlCommand(String.Format("SELECT r.Id, r.Rayon, r.Tip, r.Format, r.MarkStend, r.Period, " +
                    " (select NazvaniePerioda from PeriodRazmescheniya p where r.Period = p.Id), " +
                    " r0.Name, r0.TipBroni, (select u.FullName from [User] u where id = r0.[User]), r0.CreatedDate, r0.Id [Parent], r.IsConform " +
                    " FROM Reservation_ParametryRazmesc r, Reservation r0 " +
                    " WHERE r.Parent=r0.Id and r0.Gorod=N'{0}' and r.Period = {1} and r.Tip = N'{2}' ORDER BY ID DESC", SqlText(gorod), SqlNumber(period), SqlText(tip)), sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Razm>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<OneRazm>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<Rayon>");
                    string Rayon = dr[1].ToString();
                    strOutput.Append(Rayon);
                    strOutput.Append(@"</Rayon>");
                    strOutput.Append(@"<Tip>");
                    string Tip = dr[2].ToString();
                    strOutput.Append(Tip);
                    strOutput.Append(@"</Tip>");
                    strOutput.Append(@"<Format>");
                    string Format = dr[3].ToString();
                    strOutput.Append(Format);
                    strOutput.Append(@"</Format>");
                    strOutput.Append(@"<MarkStend>");
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</MarkStend>");
                    strOutput.Append(@"<Period>");
                    string Period = dr[5].ToString();
                    strOutput.Append(Period);
                    strOutput.Append(@"</Period>");
                    strOutput.Append(@"<PeriodName>");
                    strOutput.Append(dr[6].ToString());
                    strOutput.Append(@"</PeriodName>");
                    strOutput.Append(@"<BronName>");
                    strOutput.Append(dr[7].ToString());
                    strOutput.Append(@"</BronName>");
                    strOutput.Append(@"<TipBroni>");
                    string TipBroni = dr[8].ToString();
                    strOutput.Append(TipBroni);
                    strOutput.Append(@"</TipBroni>");
                    strOutput.Append(@"<UserFIO>");
                    strOutput.Append(dr[9].ToString());
                    strOutput.Append(@"</UserFIO>");
                    strOutput.Append(@"<CreatedDate>");
                    strOutput.Append(dr[10].ToString());
                    strOutput.Append(@"</CreatedDate>");
                    strOutput.Append(@"<Parent>");
                    strOutput.Append(dr[11].ToString());
                    strOutput.Append(@"</Parent>");
                    strOutput.Append(@"<ImageName>");
                    // Each row's image lookup runs before the row is finished. If that lookup
                    // fails, GetPictureName returns an empty string for the row, and the rest of
                    // the output is unaffected.
                    string strImageName = GetPictureName(dr[11].ToString(), Rayon, Tip, Format, Period, TipBroni, gorod);
                    strOutput.Append(strImageName);
                    strOutput.Append(@"</ImageName>");
                    strOutput.Append(@"<IsConform>");
                    strOutput.Append(dr[12].ToString());
                    strOutput.Append(@"</IsConform>");
                    strOutput.Append(@"</OneRazm>");
                }

                strOutput.Append(@"</Razm>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// All bron 
        /// </summary>
        [WebMethod]
        public string RetrieveBron(string UserID)
        {
            // Returns at most 1000 reservations created by UserID, highest Id first, as
            // Bron/Process XML. UserID must be a whole number. Otherwise SqlNumber throws and the
            // result is an empty string.
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();

                SqlDataAdapter sqlDa = new SqlDataAdapter();
                sqlDa.SelectCommand = new SqlCommand(String.Format("SELECT TOP 1000 r.[Id],r.[Uid],r.[Name],r.[Gorod],r.TipBroni,r.[User],r.CreatedDate FROM [Reservation] r WHERE [User] = {0} ORDER BY ID DESC", SqlNumber(UserID)), sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Bron>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<Process>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<UID>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</UID>");
                    strOutput.Append(@"<Name>");
                    // Name is the only field escaped here. SecurityElement.Escape turns a name
                    // like "A&B" into "A&amp;B", so the XML stays well formed for free-text names.
                    strOutput.Append(System.Security.SecurityElement.Escape(dr[2].ToString()));
                    strOutput.Append(@"</Name>");
                    strOutput.Append(@"<Gorod>");
                    strOutput.Append(dr[3].ToString());
                    strOutput.Append(@"</Gorod>");
                    strOutput.Append(@"<TipBroni>");
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</TipBroni>");
                    strOutput.Append(@"<UserID>");
                    strOutput.Append(dr[5].ToString());
                    strOutput.Append(@"</UserID>");
                    strOutput.Append(@"<CreatedDate>");
                    strOutput.Append(dr[6].ToString());
                    strOutput.Append(@"</CreatedDate>");
                    strOutput.Append(@"</Process>");
                }
                strOutput.Append(@"</Bron>");                
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Address to stend table
        /// </summary>
        [WebMethod]
        public string RetrieveDistrict(int gorodId, string tip)
        {
            // Returns the stands of one tip for a city, ordered by IsSocial and then district
            // name, with their X and Y values and IsA6Hor and IsSocial flags. gorodId 1 to 7 each
            // select one city's Rayony and Tip tables and the matching city value in Stendy. Any
            // other gorodId leaves no query to run, so Fill fails and the method returns an empty
            // string.
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                string strCities = "";
                switch (gorodId)
                {
                    case 1:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonyKazanj r, TipKazanj t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Казань' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 2:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonyMoskva r, TipMoskva t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Москва' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 3:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonyNizhniyNovgorod r, TipNizhniyNovgorod t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Нижний Новгород' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 4:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonyPermj r, TipPermj t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Пермь' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 5:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonySamara r, TipSamara t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Самара' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 6:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonySanktPeterburg r, TipSanktPeterburg t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Санкт-Петербург' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                    case 7:
                        strCities = String.Format("SELECT r.Id ,r.Uid,r.Rayony,t.tip,s.X,s.Y,s.IsA6Hor,s.IsSocial FROM RayonyToljyatti r, TipToljyatti t, Stendy s " +
                        "WHERE IsStend=1 and r.Rayony=s.Rayon and t.Tip=s.Tip and s.gorod=N'Тольятти' and s.Tip=N'{0}' ORDER BY s.IsSocial, r.Rayony", SqlText(tip));
                        break;
                }
                // Only stands whose district has IsStend=1 and whose tip exists in the city's Tip
                // table are returned, because both joins must match.
                SqlDataAdapter sqlDa = new SqlDataAdapter(strCities, sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Cities>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<City>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<UID>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</UID>");
                    strOutput.Append(@"<Rayony>");
                    strOutput.Append(dr[2].ToString());
                    strOutput.Append(@"</Rayony>");
                    strOutput.Append(@"<Tip>");
                    strOutput.Append(dr[3].ToString());
                    strOutput.Append(@"</Tip>");
                    strOutput.Append(@"<X>");
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</X>");
                    strOutput.Append(@"<Y>");
                    strOutput.Append(dr[5].ToString());
                    strOutput.Append(@"</Y>");
                    strOutput.Append(@"<IsA6Hor>");
                    strOutput.Append(dr[6].ToString());
                    strOutput.Append(@"</IsA6Hor>");
                    strOutput.Append(@"<IsSocial>");
                    strOutput.Append(dr[7].ToString());
                    strOutput.Append(@"</IsSocial>");
                    strOutput.Append(@"</City>");
                }

                strOutput.Append(@"</Cities>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Returns the rows of one city's Tip table as Types/Type XML. gorodId selects the table
        /// using the same 1 to 7 numbering as RetrieveDistrict and RetrieveFormat. Any other value
        /// leaves the query empty, and the result is an empty string.
        /// </summary>
        [WebMethod]
        public string RetrieveTip(int gorodId)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                string strTypes = "";
                switch (gorodId)
                {
                    case 1:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipKazanj";
                        break;
                    case 2:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipMoskva";
                        break;
                    case 3:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipNizhniyNovgorod";
                        break;
                    case 4:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipPermj";
                        break;
                    case 5:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipSamara";
                        break;
                    case 6:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipSanktPeterburg";
                        break;
                    case 7:
                        strTypes = "SELECT Id ,Uid,Tip FROM TipToljyatti";
                        break;
                }
                SqlDataAdapter sqlDa = new SqlDataAdapter(strTypes, sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Types>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<Type>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<UID>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</UID>");
                    strOutput.Append(@"<Tip>");
                    strOutput.Append(dr[2].ToString());
                    strOutput.Append(@"</Tip>");
                    strOutput.Append(@"</Type>");
                }

                strOutput.Append(@"</Types>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Returns the rows of one city's Format table with the same 1 to 7 numbering. Each row is
        /// written as a Formt element inside Formats, and a caller has to read the element name
        /// exactly as spelled.
        /// </summary>
        [WebMethod]
        public string RetrieveFormat(int gorodId)
        {
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                string strFormats = "";
                switch (gorodId)
                {
                    case 1:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatKazanj";
                        break;
                    case 2:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatMoskva";
                        break;
                    case 3:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatNizhniyNovgorod";
                        break;
                    case 4:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatPermj";
                        break;
                    case 5:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatSamara";
                        break;
                    case 6:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatSanktPeterburg";
                        break;
                    case 7:
                        strFormats = "SELECT Id ,Uid,Format FROM FormatToljyatti";
                        break;
                }
                SqlDataAdapter sqlDa = new SqlDataAdapter(strFormats, sqlConnection1);
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Formats>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<Formt>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<UID>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</UID>");
                    strOutput.Append(@"<Format>");
                    strOutput.Append(dr[2].ToString());
                    strOutput.Append(@"</Format>");
                    strOutput.Append(@"</Formt>");
                }

                strOutput.Append(@"</Formats>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception ex)
            {
                return string.Empty;
            }

        }

        /// <summary>
        /// Posts data to the upload endpoint under the configured host address and returns the
        /// response body decoded as UTF-8. ApplicationToken and AuthToken are sent as request
        /// headers, and the file name header is fixed to "Stend.png". There is no try block, so a
        /// failed request throws to the caller as a WebException.
        /// </summary>
        [WebMethod]
        public string UploadPicture(byte[] data, string HostElma, string ApplicationToken, string AuthToken)
        {
            WebClient client = new WebClient();
            // The setting is joined directly to the relative path, so it must end with '/'. For
            // example, a base ending in "app" would become "appAPI/REST/Files/Upload".
            Uri uri = new Uri(ConfigurationManager.AppSettings["HostElma"] + "API/REST/Files/Upload");
            client.Headers["ApplicationToken"] = ApplicationToken;
            client.Headers["AuthToken"] = AuthToken;
            client.Headers["Content-Type"] = "application/json";
            client.Headers["FileName"] = "Stend.png";

            byte[] result = client.UploadData(uri, "POST", data);
            client.Dispose();
            return System.Text.Encoding.UTF8.GetString(result);
        }        

        /// <summary>
        /// Returns periods from PeriodRazmescheniya whose start date is strictly later than a
        /// cutoff, latest start first. Non-admins see periods starting after the current moment.
        /// Admins also see periods that started in the last 30 days.
        /// </summary>
        [WebMethod]
        public string RetrievePeriod(bool isAdmin)
        {
            // For non-admins the cutoff is the SQL function getdate(), which is evaluated on the
            // database server's clock.
            string str = "getdate()";
            if (isAdmin)
            {
                DateTime dateBuf = DateTime.Now.AddDays(-30);
                // The admin cutoff is written as an unseparated year, month and day literal, which
                // SQL Server reads the same way under any language setting. D2 pads a month of 3
                // to "03". The value comes from the web server's clock, not the database server's.
                str = String.Format("'{0}{1}{2}'", dateBuf.Year, dateBuf.Month.ToString("D2"), dateBuf.Day.ToString("D2"));
            }
            
            try
            {
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection();
                sqlConnection1.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings["sqlConnectionString"].ToString();
                sqlConnection1.Open();
                // The cutoff is spliced in unquoted, either as the function call or as the quoted
                // literal built above. The comparison is strict, so a period starting exactly at
                // the cutoff is excluded.
                SqlDataAdapter sqlDa = new SqlDataAdapter(String.Format("SELECT Id ,Uid,NazvaniePerioda,DataNachalaPerioda,DataOkonchaniyaPerioda FROM PeriodRazmescheniya WHERE DataNachalaPerioda > {0} ORDER BY DataNachalaPerioda DESC", str), sqlConnection1);
                
                DataSet ds = new DataSet();
                sqlDa.Fill(ds);

                StringBuilder strOutput = new StringBuilder();
                strOutput.Append(@"<?xml version=""1.0"" encoding=""utf-8"" ?>");
                strOutput.Append(@"<Periods>");

                foreach (System.Data.DataRow dr in ds.Tables[0].Rows)
                {
                    strOutput.Append(@"<Period>");
                    strOutput.Append(@"<ID>");
                    strOutput.Append(dr[0].ToString());
                    strOutput.Append(@"</ID>");
                    strOutput.Append(@"<UID>");
                    strOutput.Append(dr[1].ToString());
                    strOutput.Append(@"</UID>");
                    strOutput.Append(@"<NazvaniePerioda>");
                    strOutput.Append(dr[2].ToString());
                    strOutput.Append(@"</NazvaniePerioda>");
                    strOutput.Append(@"<DataNachalaPerioda>");
                    strOutput.Append(dr[3].ToString());
                    strOutput.Append(@"</DataNachalaPerioda>");
                    strOutput.Append(@"<DataOkonchaniyaPerioda>");
                    strOutput.Append(dr[4].ToString());
                    strOutput.Append(@"</DataOkonchaniyaPerioda>");
                    strOutput.Append(@"</Period>");
                }

                strOutput.Append(@"</Periods>");
                sqlConnection1.Close();
                return strOutput.ToString();
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Checks that a file path resolves to a location below the given folder
        /// </summary>
        private static bool IsInsideFolder(string path, string folder)
        {
            // Both paths are normalised with GetFullPath, so ".." segments are resolved before the
            // comparison. A separator is added to the folder so that a sibling folder does not
            // match by prefix. For example, with folder "C:\A\Files", the path
            // "C:\A\FilesOld\1.jpg" is rejected, while "C:\A\Files\1.jpg" passes. The comparison
            // ignores case. A path GetFullPath cannot handle throws, and the method returns false.
            try
            {
                string fullFolder = Path.GetFullPath(folder);
                if (!fullFolder.EndsWith(Path.DirectorySeparatorChar.ToString()))
                    fullFolder += Path.DirectorySeparatorChar;
                return Path.GetFullPath(path).StartsWith(fullFolder, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Escapes a value placed inside an N'...' literal
        /// </summary>
        private static string SqlText(string value)
        {
            // Doubling each single quote keeps the value inside the quoted literal. For example,
            // O'Neil becomes O''Neil, and SQL Server reads it back as O'Neil. A null value stays
            // null, and String.Format writes it as nothing between the quotes.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Accepts only whole numbers for unquoted values
        /// </summary>
        private static string SqlNumber(string value)
        {
            // Parsing and reprinting lets only an integer reach the SQL text. For example, " 42 "
            // becomes "42" and "-7" stays "-7", while "4.2" and "" throw FormatException and null
            // throws ArgumentNullException. Values beyond the range of long throw
            // OverflowException. The callers' try blocks turn these into an empty result, except
            // where the call sits outside a try.
            return long.Parse(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }
    }
}
