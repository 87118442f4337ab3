using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Caver.Tests
{
    /// <summary>Drives Caver's forms as a player does, in the program's folder.</summary>
    public static class Game
    {
        public static readonly string Folder = Path.GetDirectoryName(typeof(frmStart).Assembly.Location);
        const BindingFlags Flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        /// <summary>Starts the program as Program.Main does, on a program folder with no saved files.</summary>
        public static frmStart Start(bool keepFiles = false)
        {
            if (!keepFiles)
                foreach (string name in new[] { "settings.xml", "highscore.xml" })
                    File.Delete(Path.Combine(Folder, name));
            frmStart start = new frmStart();
            start.Show();
            Application.DoEvents();
            return start;
        }

        public static T Get<T>(object obj, string name)
        {
            return (T)obj.GetType().GetField(name, Flags).GetValue(obj);
        }

        public static void Set(object obj, string name, object value)
        {
            obj.GetType().GetField(name, Flags).SetValue(obj, value);
        }

        public static void Call(object obj, string name, params object[] args)
        {
            obj.GetType().GetMethod(name, Flags).Invoke(obj, args);
            Application.DoEvents();
        }

        public static void Click(Control ctrl)
        {
            typeof(Control).GetMethod("OnClick", Flags).Invoke(ctrl, new object[] { EventArgs.Empty });
            Application.DoEvents();
        }

        public static void MouseDown(Control ctrl)
        {
            typeof(Control).GetMethod("OnMouseDown", Flags).Invoke(ctrl, new object[] { new MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0) });
            Application.DoEvents();
        }

        public static T Open<T>() where T : Form
        {
            return Application.OpenForms.OfType<T>().LastOrDefault();
        }

        /// <summary>Pumps messages until the condition holds or the time runs out.</summary>
        public static bool WaitFor(Func<bool> condition, int milliseconds = 10000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!condition())
            {
                if (DateTime.Now > end) return false;
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return true;
        }
    }
}
