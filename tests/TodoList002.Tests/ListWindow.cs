/*
 * Test fixture for Form1: it writes the given lines to FormData.tdo in Shift_JIS, opens the
 * window, and lets tests read the list back as flag lines, click menu items, send keys to the
 * list, find a child window and flush messages. Dispose answers the closing question so the window
 * ends, then disposes every other open window so none is left for the next test.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using ToDo.Tests;
using TodoList002;

namespace TodoList002.Tests
{
    /// <summary>
    /// Writes FormData.tdo beside the program and shows Form1 as Program.Main does; Dispose
    /// answers 終了しますか？ with Yes.
    /// </summary>
    public sealed class ListWindow : IDisposable
    {
        public static readonly string DataFile = Path.Combine(Application.StartupPath, "FormData.tdo");
        public static readonly Encoding ShiftJis = Encoding.GetEncoding("Shift_JIS");
        public readonly Form1 Form;

        public ListWindow(string data)
        {
            File.WriteAllText(DataFile, data, ShiftJis);
            Form = new Form1();
            Form.Show();
            Pump();
        }

        public CheckedListBox List { get { return Form.checkedListBox1; } }

        public string[] Items()
        {
            // Each item becomes its flag and text; for example, a checked 会議, 14時 gives 1,会議, 14時.
            return List.Items.Cast<object>().Select((item, i) => (List.GetItemChecked(i) ? "1," : "0,") + item).ToArray();
        }

        public void Click(string menuItem)
        {
            Modal.Field<ToolStripMenuItem>(Form, menuItem).PerformClick();
            Pump();
        }

        public void Key(Keys key)
        {
            // OnKeyDown raises the list's KeyDown directly, so key handling runs without the list
            // having focus.
            Modal.Call(List, "OnKeyDown", new KeyEventArgs(key));
            Pump();
        }

        /// <summary>The window of that type that the list opened.</summary>
        public static T Opened<T>() where T : Form
        {
            // Single throws when there is no such window or more than one.
            return Application.OpenForms.OfType<T>().Single();
        }

        public static void Pump()
        {
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }

        public void Dispose()
        {
            if (!Form.IsDisposed)
            {
                using (new Modal(Modal.Press(DialogResult.Yes))) Form.Close();
            }
            // Any child window still open is disposed so Opened in the next test finds only its
            // own.
            foreach (var form in Application.OpenForms.Cast<Form>().Where(f => f != Form).ToList()) form.Dispose();
        }
    }
}
