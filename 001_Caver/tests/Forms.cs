using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Games.Tests
{
    /// <summary>
    /// Drives Windows Forms as a player does: private fields read and set, clicks, taps, modal
    /// dialogs answered, and messages pumped while a game's timers run.
    /// </summary>
    public static class Forms
    {
        const BindingFlags Flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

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

        public static void MouseDown(Control ctrl, int x = 1, int y = 1)
        {
            Mouse(ctrl, "OnMouseDown", x, y);
        }

        public static void MouseUp(Control ctrl, int x, int y)
        {
            Mouse(ctrl, "OnMouseUp", x, y);
        }

        /// <summary>Raises a mouse event (OnMouseDown, OnMouseUp, OnMouseWheel) at (x, y), with the wheel turned by delta.</summary>
        public static void Mouse(Control ctrl, string onEvent, int x, int y, int delta = 0)
        {
            typeof(Control).GetMethod(onEvent, Flags).Invoke(ctrl, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x, y, delta) });
            Application.DoEvents();
        }

        /// <summary>Presses (OnKeyDown) or releases (OnKeyUp) a key.</summary>
        public static void Key(Control ctrl, string onEvent, Keys key)
        {
            typeof(Control).GetMethod(onEvent, Flags).Invoke(ctrl, new object[] { new KeyEventArgs(key) });
            Application.DoEvents();
        }

        public static T Open<T>() where T : Form
        {
            return Application.OpenForms.OfType<T>().LastOrDefault();
        }

        /// <summary>
        /// Runs act, which opens a modal dialog or message box, and returns its texts after closing it.
        /// </summary>
        public static string MessageOf(Action act)
        {
            string text = null;
            Form[] before = Application.OpenForms.Cast<Form>().ToArray();
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Modal && f.Visible);
                if (box == null) return;
                timer.Stop();
                // Mono's message box paints its text itself and keeps it in a field.
                text = string.Join("|", box.GetType().GetFields(Flags).Where(f => f.FieldType == typeof(string)).Select(f => (string)f.GetValue(box))
                    .Concat(box.Controls.Cast<Control>().Select(c => c.Text)));
                box.Close();
            };
            timer.Start();
            act();
            timer.Dispose();
            return text;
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

        /// <summary>
        /// Ends a test: every open form's timers are stopped, and the form is closed (without
        /// ending the program) and disposed.
        /// </summary>
        public static void CloseAll()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
            {
                foreach (FieldInfo field in f.GetType().GetFields(Flags))
                {
                    if (field.FieldType == typeof(Timer) && field.GetValue(f) != null) ((Timer)field.GetValue(f)).Stop();
                    if (field.Name == "_fExitAppOnClose") field.SetValue(f, false);
                }
                f.Close();
                f.Dispose();
            }
        }
    }
}
