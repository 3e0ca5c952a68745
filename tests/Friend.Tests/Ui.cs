/*
 * Lets tests drive WinForms without a person. Answer and OnDialog run an action that may open a
 * modal dialog. A 50 ms WinForms timer keeps ticking inside that dialog's message loop and passes
 * each visible form of the wanted type to a handler, which closes it by setting DialogResult.
 * After the action returns, Pump keeps processing messages briefly so boxes raised later are
 * answered too. Get, Call and Click reach private fields and handlers by reflection.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;

namespace FriendTests
{
    /// <summary>Answers the message boxes a UI action raises, so that it does not block a test.</summary>
    public static class Ui
    {
        public static List<string> Answer(Action action, params DialogResult[] answers)
        {
            var texts = new List<string>();
            var queue = new Queue<DialogResult>(answers);
            WhileShown<Form>(action, f =>
            {
                // Answers only forms of the app type MessageBoxForm, whose text is read from its
                // private msgbox_text field.
                if (f.GetType().Name != "MessageBoxForm") return false;
                var field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                texts.Add(f.Text + "|" + field.GetValue(f));
                // Answers are used in order, then OK: Answer(a, Yes) gives Yes to the first box
                // and OK to a second.
                f.DialogResult = queue.Count > 0 ? queue.Dequeue() : DialogResult.OK;
                return true;
            });
            return texts;
        }

        /// <summary>Runs act on the dialog of type T once it is shown by open.</summary>
        public static void OnDialog<T>(Action open, Action<T> act) where T : Form
        {
            bool done = false;
            WhileShown<T>(open, f =>
            {
                // The done flag lets act run on the first dialog only; later forms of type T are
                // left alone.
                if (done) return false;
                done = true;
                act(f);
                return true;
            });
        }

        /// <summary>Runs action while a timer hands each shown form of type T to handle.</summary>
        static void WhileShown<T>(Action action, Func<T, bool> handle) where T : Form
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    // Handles at most one form per tick; any others wait for the next tick.
                    if (f is T && f.Visible && handle((T)f)) break;
                }
            };
            timer.Start();
            try
            {
                action();
                // Runs while the timer is still active, so dialogs from queued events are answered
                // before it stops.
                Pump();
            }
            finally
            {
                timer.Stop();
                timer.Dispose();
            }
        }

        public static void Pump()
        {
            // About 20 rounds of DoEvents with a 10 ms sleep each, roughly 200 ms.
            for (int i = 0; i < 20; i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        public static T Get<T>(object owner, string name)
        {
            // Finds only non-public instance fields of the runtime type; a missing name throws a
            // NullReferenceException.
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
        }

        public static object Call(object owner, string name, params object[] args)
        {
            return owner.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public).Invoke(owner, args);
        }

        public static void Click(object owner, string handler)
        {
            // Calls the handler with the owner as sender and EventArgs.Empty.
            Call(owner, handler, owner, EventArgs.Empty);
        }
    }
}
