using System;
using System.ComponentModel;
using System.Windows.Forms;
using VELLENO.Forms;
using VELLENO.Class;

namespace VELLENO.UserComponents
{
    /// <summary>
    /// Custom control for Navigation Pane
    /// </summary>
    public partial class Mycontrol : UserControl
    {
        /// <summary>
        /// panel1 holds the sub-menu buttons (button1_Click) and panel2 holds the main-menu buttons
        /// (ShowMainButtons).
        /// </summary>
        public Panel panel1;
        public Panel panel2;
        private Button[] MainbtnArray;

        /// <summary>
        /// Get main Buttons Which is Selected
        /// </summary>
        public Button[] GetMainbtnArray
        {
            get
            {
                return MainbtnArray;
            }
        }

        private Button[] btnArray;
        /// <summary>
        /// Return sub Buttons which is Selected
        /// </summary>
        public Button[] GetSubbtnArray
        {
            get
            {
                return btnArray;
            }
        }
        int g_mainMenu;

        /// <summary>
        /// Total no of main menu
        /// </summary>
        public int MainMenu
        {
            get { return g_mainMenu; }
            set { g_mainMenu = value; }
        }
        int g_subMenu;

        /// <summary>
        /// Total No of sub menu
        /// </summary>
        public int SubMenu
        {
            get { return g_subMenu; }
            set { g_subMenu = value; }
        }
        object[] g_SubMenuName;

        /// <summary>
        /// Name of All Sub Menu
        /// </summary>
        public object[] SubMenuName
        {
            get { return g_SubMenuName; }
            set { g_SubMenuName = value; }
        }
        object[] g_MainMenuName;

        /// <summary>
        /// Get MainMenu Name
        /// </summary>
        public object[] MainMenuName
        {
            get { return g_MainMenuName; }
            set { g_MainMenuName = value; }
        }

        private System.ComponentModel.IContainer components = null;
        ControlClass cont = new ControlClass();
        public Mycontrol()
        {
            InitializeComponent();
        }

        private void Mycontrol_Load(object sender, System.EventArgs e)
        {
        }


        /// <summary>
        /// Showing Buttons on control
        /// </summary>
        public void ShowMainButtons()
        {
            frmMainMDI m = new frmMainMDI();
            // MainMenu and MainMenuName must be set before this call. ShowButton gets the current
            // array, and its result replaces MainbtnArray.
            MainbtnArray = cont.ShowButton(this.panel2, g_mainMenu, MainbtnArray, g_MainMenuName);
        }


        string g_GetMainMenuName;
        /// <summary>
        /// Get Main Menu name which is selected
        /// </summary>
        public string GetMainMenuName
        {
            get { return g_GetMainMenuName; }
        }
        /// <summary>
        /// Click event of Main menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void ClickMainButton(object sender, System.EventArgs e)
        {
            // Tag must hold a value that converts to int. A null Tag fails at the ToString call on
            // the next line.
            int tagVal = Convert.ToInt32(((Button)sender).Tag);
            getSettings.Message_Success_Info("You have clicked button " + ((Button)sender).Tag.ToString());
            // The sub-menu is rebuilt before the name is stored, so GetMainMenuName still returns
            // the previous name while button1_Click runs.
            button1_Click(sender, e);
            g_GetMainMenuName = ((Button)sender).Text.ToString();
            getSettings.Message_Success_Info(GetMainMenuName);
        }


        string g_GetsubMenuName;
        /// <summary>
        /// Get Sub menu name which is Selected
        /// </summary>
        public string GetSubMenuName
        {
            get { return g_GetsubMenuName; }
        }
        /// <summary>
        /// Click Event of Sub menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void ClickButton(object sender, System.EventArgs e)
        {
            int tagVal = Convert.ToInt32(((Button)sender).Tag);
            getSettings.Message_Success_Info("You have clicked button " + ((Button)sender).Tag.ToString());
            g_GetsubMenuName = ((Button)sender).Text.ToString();
            getSettings.Message_Success_Info(g_GetsubMenuName);
        }


        /// <summary>
        /// Click Event of sub menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void button1_Click(object sender, System.EventArgs e)
        {
            panel1.Refresh();
            // The old sub-menu buttons are removed before ShowButton adds the new set.
            panel1.Controls.Clear();
            btnArray = cont.ShowButton(panel1, g_subMenu, btnArray, g_SubMenuName);
            panel1.Refresh();
        }

        public void SetMainMenu()
        {
        }

        private void Mycontrol_Resize(object sender, System.EventArgs e)
        {
            // Width is fixed at 161 and height follows the screen, e.g. a working area 1040 high
            // gives 1000. Setting the same values again leaves the size unchanged.
            Width = 161;
            Height = Screen.PrimaryScreen.WorkingArea.Height - 40;
        }
    }
}
