using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using VELLENO.Class;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Institute.Tests
{
    /// <summary>
    /// A fresh CIMSDB.mdb made from the schema in a temp folder, joined as the program joins it:
    /// ControlClass sets the paths, the folder becomes the database folder, DataManager opens
    /// the shared connection and getSettings reads the Configuration row.
    /// </summary>
    public abstract class Institute : IDisposable
    {
        protected readonly string Folder;
        internal readonly clsGetData GetData = new clsGetData();
        internal readonly DataSync Sync = new DataSync();
        /// <summary>The texts of the message boxes the program showed; each is answered as Answer says.</summary>
        protected readonly List<string> Messages = new List<string>();
        protected DialogResult Answer = DialogResult.Yes;
        private readonly Timer closer = new Timer();

        protected Institute()
        {
            Folder = Path.Combine(Path.GetTempPath(), "cims-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Folder);
            new ControlClass();
            ControlClass.s_getDBPath = Folder;
            string schema = Path.Combine(Path.GetDirectoryName(new Uri(typeof(Institute).Assembly.CodeBase).LocalPath), "CIMSDB.sql");
            StringWriter error = new StringWriter();
            TextWriter stderr = Console.Error;
            Console.SetError(error);
            int made = Jet.Program.Main(new[] { Path.Combine(Folder, "CIMSDB.mdb"), schema });
            Console.SetError(stderr);
            Assert.True(made == 0, error.ToString());
            Assert.True(DataManager.funAppDBConnection());
            getSettings.LoadConfiguration();
            closer.Interval = 50;
            closer.Tick += delegate { AnswerMessageBoxes(); };
            closer.Start();
        }

        /// <summary>Closes the program's message boxes (modal, on this thread) and keeps their texts.</summary>
        private void AnswerMessageBoxes()
        {
            foreach (Form f in new List<Form>(EnumerateForms()))
            {
                if (f.GetType().Name != "MessageBoxForm")
                    continue;
                FieldInfo text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                Messages.Add(text == null ? f.Text : (string)text.GetValue(f));
                f.DialogResult = Answer;
            }
        }

        private static IEnumerable<Form> EnumerateForms()
        {
            foreach (Form f in Application.OpenForms)
                yield return f;
        }

        /// <summary>Signs in through the program's login form.</summary>
        protected bool SignIn(string user, string password)
        {
            using (VELLENO.Forms.frmLogin login = new VELLENO.Forms.frmLogin())
            {
                login.Show();
                Set(login, "txtUserName", user);
                Set(login, "txtPassword", password);
                Click(login, "btnLogin");
                return login.DialogResult == DialogResult.OK;
            }
        }

        protected static void Set(object form, string control, string text)
        {
            ((Control)Field(form, control)).Text = text;
        }

        /// <summary>Clicks a button of a shown form, as the user does.</summary>
        protected static void Click(object form, string button)
        {
            ((IButtonControl)Field(form, button)).PerformClick();
        }

        /// <summary>Raises a control's event through the control (OnClick, OnCellClick...), as the user's click on it does.</summary>
        protected static void Raise(object control, string on, EventArgs e)
        {
            Call(control, on, e);
        }

        protected static object Field(object obj, string name)
        {
            for (Type t = obj.GetType(); t != null; t = t.BaseType)
            {
                FieldInfo f = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static);
                if (f != null)
                    return f.GetValue(obj);
            }
            throw new MissingFieldException(obj.GetType().Name, name);
        }

        protected static object Call(object obj, string method, params object[] args)
        {
            MethodInfo m = obj.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
            try
            {
                return m.Invoke(obj, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        /// <summary>Has a file dialog open on a folder that holds no image, where the user types the file's full path: Mono's
        /// dialog draws the thumbnails of the images it lists on a thread that, were Open clicked meanwhile, would wait for the
        /// clicking thread as that waits for it. (Nor does the dialog open on ~/Desktop, whose absence it reports in a box.)</summary>
        protected void OpenOnNoImages(FileDialog dialog)
        {
            dialog.InitialDirectory = Directory.CreateDirectory(Path.Combine(Folder, "no images")).FullName;
        }

        /// <summary>The controls inside a form or control, however deep.</summary>
        protected static List<Control> Within(Control top)
        {
            List<Control> controls = new List<Control> { top };
            for (int i = 0; i < controls.Count; i++)
                controls.AddRange(controls[i].Controls.Cast<Control>());
            return controls;
        }

        /// <summary>The table of the report viewer that it shows in a grid.</summary>
        protected static DataTable Shown(Control viewer, string table)
        {
            return Within(viewer).OfType<DataGridView>().Select(g => g.DataSource).OfType<DataTable>().Single(t => t.TableName == table);
        }

        protected DataTable Query(string sql, params object[] values)
        {
            return GetData.getInfo(sql, "T", values).Tables[0];
        }

        protected object Scalar(string sql)
        {
            return GetData.getInfo(sql);
        }

        public void Dispose()
        {
            closer.Stop();
            closer.Dispose();
            if (DataManager.conn != null)
                DataManager.conn.Close();
            try { Directory.Delete(Folder, true); } catch (IOException) { }
        }
    }
}
