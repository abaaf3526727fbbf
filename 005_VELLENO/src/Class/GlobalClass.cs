using System.Windows.Forms;

namespace VELLENO
{
    /// <summary>
    /// State shared across forms: where the database stands, whether this desk works on the
    /// database of another machine, and the flags of the wait box and of the salary forms.
    /// </summary>
    class GlobalClass
    {
        /// <summary>Value of networkClient when this desk is a LAN client.</summary>
        public const string Network = "Network";
        /// <summary>Network when configure.txt names the folder of a shared database, else "".</summary>
        public static string networkClient = "";
        /// <summary>The folder of the shared database for a LAN client (last line of configure.txt).</summary>
        public static string strDBPath = "";
        /// <summary>The folder that holds configure.txt: the program's own folder.</summary>
        public static string strApplicatonPath = Application.StartupPath;

        /// <summary>True while a report is being built; the wait box closes when it turns false.</summary>
        public static bool showProcess = false;
        /// <summary>False stops frmTrainerSalary from opening its next salary form.</summary>
        public static bool showNextForm = true;
    }
}
