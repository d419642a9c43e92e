using System;
using System.Reflection;
using System.Windows.Forms;

namespace PointOfSale.Tests
{
    /// <summary>Drives the program's forms as a user would: handlers, and the modal dialogs they open.</summary>
    static class Ui
    {
        /// <summary>Calls a form's own (private) member, e.g. an event handler, by name.</summary>
        public static object Call(object target, string name, params object[] args)
        {
            var m = target.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            try { return m.Invoke(m.IsStatic ? null : target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        /// <summary>Clicks a handler that takes (object, EventArgs).</summary>
        public static void Click(object target, string handler) { Call(target, handler, target, EventArgs.Empty); }

        /// <summary>Reads a form's (private) field, e.g. a control.</summary>
        public static T Get<T>(object target, string name)
        {
            var f = target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            return (T)f.GetValue(f.IsStatic ? null : target);
        }

        /// <summary>
        /// Answers the next modal dialog of type T that the code under test opens: once it is shown,
        /// answer runs on it (fill its boxes, click its buttons). Call before the action that opens it.
        /// </summary>
        public static void OnDialog<T>(Action<T> answer) where T : Form
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f is T && f.Visible)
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
    }
}
