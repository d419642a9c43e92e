using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace PointOfSale.Tests
{
    /// <summary>Drives the program's forms as a user would: handlers, and the modal dialogs they open.</summary>
    static class Ui
    {
        const BindingFlags All = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        /// <summary>Calls a form's own (private) member, e.g. an event handler, by name; also one of its base form.</summary>
        public static object Call(object target, string name, params object[] args)
        {
            MethodInfo m = null;
            for (Type t = target.GetType(); m == null; t = t.BaseType) m = t.GetMethod(name, All);
            try { return m.Invoke(m.IsStatic ? null : target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        /// <summary>Clicks a handler that takes (object, EventArgs).</summary>
        public static void Click(object target, string handler) { Call(target, handler, target, EventArgs.Empty); }

        /// <summary>Reads a form's (private) field, e.g. a control; also one of its base form.</summary>
        public static T Get<T>(object target, string name)
        {
            FieldInfo f = null;
            for (Type t = target.GetType(); f == null; t = t.BaseType) f = t.GetField(name, All);
            return (T)f.GetValue(f.IsStatic ? null : target);
        }

        /// <summary>
        /// Answers the next modal dialog of type T that the code under test opens: once it is shown,
        /// answer runs on it (fill its boxes, click its buttons). Call before the action that opens it.
        /// A form still in its Load (whose Application.DoEvents lets the timer in) is answered later,
        /// as a user only can.
        /// </summary>
        public static void OnDialog<T>(Action<T> answer) where T : Form
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                bool loading = new System.Diagnostics.StackTrace().GetFrames().Any(fr => fr.GetMethod().Name == "OnLoad" && fr.GetMethod().DeclaringType == typeof(Form));
                foreach (Form f in Application.OpenForms)
                {
                    if (f is T && f.Visible && !loading)
                    {
                        timer.Stop();
                        timer.Dispose();
                        answer((T)f);
                        return;
                    }
                }
            };
            timer.Start();
        }

        /// <summary>
        /// Opens the search list T with the form's search button and picks the row whose first cell
        /// is id, as selecting it and the list's OK do.
        /// </summary>
        public static void Pick<T>(object form, string search, string grid, int id) where T : Form
        {
            OnDialog<T>(f =>
            {
                var rows = Get<DataGridView>(f, grid);
                rows.CurrentCell = rows.Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(r.Cells[0].Value) == id).Cells[1];
                Click(f, "btnok_Click");
            });
            Click(form, search);
        }

        /// <summary>Answers still waiting for a message box; a test class's constructor ends them.</summary>
        public static readonly List<Timer> Answering = new List<Timer>();

        /// <summary>
        /// Answers the message boxes the code under test shows, in order: each gets the next
        /// result (OK, Yes or No). Call before the action that shows them.
        /// </summary>
        public static void Answer(params DialogResult[] answers)
        {
            var handled = new HashSet<Form>();
            int next = 0;
            var timer = new Timer { Interval = 50 };
            Answering.Add(timer);
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (f.Visible && f.Modal && f.GetType().Name.Contains("MessageBox") && handled.Add(f))
                    {
                        f.DialogResult = answers[next++];
                        if (next == answers.Length)
                        {
                            timer.Stop();
                            timer.Dispose();
                        }
                        return;
                    }
                }
            };
            timer.Start();
        }
    }
}
