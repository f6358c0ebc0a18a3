/*
 * Lets tests answer modal windows with no person present. A WinForms timer, which still ticks
 * while a modal loop pumps messages, finds each newly shown modal form and hands it to the next
 * queued answer, recording message box texts along the way. Its static helpers reach private
 * members by reflection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace ToDo.Tests
{
    /// <summary>
    /// Answers the modal windows (message boxes, dialogs) that the code under test opens on this
    /// thread: each handler in turn receives the next modal form that shows.
    /// </summary>
    public sealed class Modal : IDisposable
    {
        readonly Queue<Action<Form>> handlers = new Queue<Action<Form>>();
        readonly HashSet<Form> seen = new HashSet<Form>();
        readonly Timer timer = new Timer { Interval = 50 };
        public readonly List<string> Messages = new List<string>();

        public Modal(params Action<Form>[] answers)
        {
            foreach (var answer in answers) handlers.Enqueue(answer);
            timer.Tick += Tick;
            timer.Start();
        }

        void Tick(object sender, EventArgs e)
        {
            // The last matching open form is the newest one; seen keeps a form that is still open
            // on later ticks from being answered twice.
            var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !seen.Contains(f));
            // Once the queue is empty, further modal forms are left open and unanswered.
            if (form == null || handlers.Count == 0) return;
            seen.Add(form);
            // Only forms that keep their text in this private field add to Messages; other dialogs
            // add nothing.
            var text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            if (text != null) Messages.Add((string)text.GetValue(form));
            handlers.Dequeue()(form);
        }

        /// <summary>Clicks the button of a message box or dialog that gives this result.</summary>
        public static Action<Form> Press(DialogResult result)
        {
            // OK maps to an OkClick method. If the form has no such handler, the first button at
            // any depth with that DialogResult is clicked, and First throws if none exists.
            return form =>
            {
                // Mono's message box answers through its private OkClick, YesClick, ... handlers.
                var click = form.GetType().GetMethod((result == DialogResult.OK ? "Ok" : result.ToString()) + "Click", BindingFlags.Instance | BindingFlags.NonPublic);
                if (click != null) click.Invoke(form, new object[] { null, EventArgs.Empty });
                else Descendants(form).OfType<Button>().First(b => b.DialogResult == result).PerformClick();
            };
        }

        public static IEnumerable<Control> Descendants(Control control)
        {
            foreach (Control child in control.Controls)
            {
                yield return child;
                foreach (var grandChild in Descendants(child)) yield return grandChild;
            }
        }

        public static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(target);
        }

        public static object Call(object target, string name, params object[] args)
        {
            // Overloads are matched by each argument's runtime type, so no argument may be null.
            var types = args.Select(a => a.GetType()).ToArray();
            return target.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic, null, types, null).Invoke(target, args);
        }

        public void Dispose()
        {
            timer.Dispose();
        }
    }
}
