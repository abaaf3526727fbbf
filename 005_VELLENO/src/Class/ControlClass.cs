/*
 * Holds process-wide static paths and a version flag that setPaths fills, and builds a vertical
 * column of flat, image-backed buttons on a panel. The constructor calls setPaths(true), so
 * creating any ControlClass instance resets the image, database and student photo paths and the
 * version flag. ShowButton then reads getImagesPath to load each button's background image, so a
 * ControlClass must exist, or setPaths must have run, before buttons are built.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Data.OleDb;
using System.Diagnostics;
namespace VELLENO.Class
{
    class ControlClass
    {
        /// <summary>
        /// Folder prefix that ShowButton joins directly with a file name, so it must end in a
        /// separator; it is empty until setPaths runs.
        /// </summary>
        public static string getImagesPath="";
        public static string getTrainerPhotosPath = "";
        public static string getStudentPhotosPath = "";
        public static string getImportExcelfilePath = "";
        public static string s_getDBPath = "";
        /// <summary>
        /// setPaths(false) sets this to 2 and setPaths(true) sets it to 1; it starts at 2 before
        /// any ControlClass is constructed.
        /// </summary>
        public static int s_Version = 2;

        public ControlClass()
        {
            setPaths(true); // Versions of installing. true means install else means for testing and creating package.
        }
        /// <summary>
        /// The passed btnArray is replaced by btnNum+1 new buttons. Indices 1..btnNum are laid out
        /// using btnName[0..btnNum-1], and index 0 is created but never placed. Buttons stack at
        /// x=10 from y=10 in 40 px steps, so three names give y=10, 50 and 90. btnName needs at
        /// least btnNum entries.
        /// </summary>
        public Button[] ShowButton(Panel pnl, int btnNum, Button[] btnArray, object[] btnName)
        {
            int h = 0;
            btnArray = AddControls("btn", btnNum, btnArray);
            int j, k = 0;
            for (j = 1, k = 0; j < btnNum + 1; j++)
            {
                if (k == 0)
                {
                    h = 10;
                }
                else
                {
                    h = h + 40;
                }
                // The Tag holds the 1-based position, which click handlers can read back to tell
                // buttons apart.
                btnArray[j].Tag = j;
                btnArray[j].Text = btnName[k].ToString();

                btnArray[j].Location = new System.Drawing.Point(10, h);
                btnArray[j].Size = new System.Drawing.Size(123, 40);
                btnArray[j].FlatStyle = FlatStyle.Flat;
                btnArray[j].FlatAppearance.BorderSize = 0;
                string strw = "";
                // A panel Tag of 1 gives black text and any other value gives white. The image
                // name is built the same way in both branches: the button text with slashes
                // removed plus "N.png", so "Fees/Dues" loads getImagesPath + "FeesDuesN.png".
                if (Convert.ToInt16(pnl.Tag) == 1)
                {
                    btnArray[j].ForeColor = System.Drawing.Color.Black;
                    strw = getImagesPath + btnArray[j].Text.Replace("/", "") + "N.png";
                }
                else
                {
                    strw = getImagesPath+ btnArray[j].Text.Replace("/", "") + "N.png";
                    btnArray[j].ForeColor = System.Drawing.Color.White;
                }
                // Image.FromFile throws if the file is missing, which stops the loop with the
                // earlier buttons already added to the panel.
                btnArray[j].BackgroundImage = System.Drawing.Image.FromFile(strw);
                btnArray[j].BackgroundImageLayout = ImageLayout.Stretch;
                pnl.Controls.Add(btnArray[j]);
                btnArray[j].TextAlign = System.Drawing.ContentAlignment.MiddleRight;
                k = k + 1;
            }
            return btnArray;
        }

        public void setButtonImages(string btName)
        {

        }
        /// <summary>
        /// false takes the images folder from the build output path and the database folder from
        /// the startup folder; true puts images under the startup folder and builds the database
        /// folder from getSettings.ver.
        /// </summary>
        public void setPaths(bool bIsRelease)        
        {
            if (bIsRelease == false)
            {
                // If the startup path has no \bin\Debug segment, Replace changes nothing, and
                // image names are then appended to the startup path with no separator.
                getImagesPath = Application.StartupPath.Replace(@"\bin\Debug", @"\Images\");
                s_getDBPath = Application.StartupPath;
                s_Version = 2;
            }
            else if (bIsRelease == true)
            {
                // The trailing separator lets ShowButton concatenate file names without
                // Path.Combine.
                getImagesPath = Path.Combine(Application.StartupPath, "Images") + Path.DirectorySeparatorChar;
                // The database folder sits at the root of the system drive (on a system without
                // drives, in the user's home folder), and its name ends with the first two parts
                // of getSettings.ver.
                string root = Environment.SystemDirectory != "" ? Path.GetPathRoot(Environment.SystemDirectory) : Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
                // getSettings.ver needs at least two elements. Student photos are read from the
                // same folder as the database.
                s_getDBPath = Path.Combine(Path.Combine(root, "BELLARO SOLUTIONS"), "CIMS " + getSettings.ver[0] + "." + getSettings.ver[1]);
                getStudentPhotosPath = s_getDBPath;
                s_Version = 1;
            }

        }
        /// <summary>
        /// Only "btn" is handled, and any other anyControl returns btnArray unchanged. It creates
        /// cNumber+1 buttons so callers can index 1..cNumber.
        /// </summary>
        private Button[] AddControls(string anyControl, int cNumber, Button[] btnArray)
        {
            int ix = 0;
            switch (anyControl)
            {
                case "btn":
                    btnArray = new Button[cNumber + 1];
                    for (ix = 0; ix < cNumber + 1; ix++)
                    {
                        btnArray[ix] = new Button();
                    }
                    break;
            }

            return btnArray;
        }
    }
}
