using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using FenviVan;

namespace FenviVan.Tests
{
    /// <summary>
    /// A window holding a ScrollWnd in Unlimited-row mode over the records 0 .. count-1, with the
    /// GetRowRecordSet and CompareRowRecord handlers that a database host would give it.
    /// Ten whole rows show: header 20 px, rows 10 px, data pane 100 px.
    /// </summary>
    public sealed class ScrollWndHost : IDisposable
    {
        public readonly Form Form = new Form();
        public readonly ScrollWnd Wnd = new ScrollWnd();
        public List<int> Records;
        public readonly List<OpenSqlDataReaderMode> Requests = new List<OpenSqlDataReaderMode>();

        public ScrollWndHost(int count)
        {
            Records = Enumerable.Range(0, count).ToList();
            Wnd.GetRowRecordSet += GetRowRecordSet;
            Wnd.CompareRowRecord += (s, e) => Compare(e.Record, e.Record2);
            Wnd.ScrollBars = ScrollBars.Vertical;
            Form.ClientSize = new Size(400, 200);
            Form.Controls.Add(Wnd);
            Form.Show();
            Wnd.DataSize = new Size(1, ScrollWnd.Unlimited);
            Wnd.Size = new Size(400, 120);
            Pump();
        }

        static int Compare(object a, object b)
        {
            if (a == null) return b == null ? 0 : -1;
            if (b == null) return 1;
            return ((int)a).CompareTo((int)b);
        }

        List<object> GetRowRecordSet(object sender, ScrollWndEventArgs e)
        {
            Requests.Add(e.openMode);
            IEnumerable<int> set;
            switch (e.openMode)
            {
                case OpenSqlDataReaderMode.ASCALL: set = Records; break;
                case OpenSqlDataReaderMode.DESCALL: set = Enumerable.Reverse(Records); break;
                case OpenSqlDataReaderMode.LT: set = Records.Where(r => Compare(r, e.Record) < 0).Reverse(); break;
                case OpenSqlDataReaderMode.LE: set = Records.Where(r => Compare(r, e.Record) <= 0).Reverse(); break;
                case OpenSqlDataReaderMode.GT: set = Records.Where(r => Compare(r, e.Record) > 0); break;
                default: set = Records.Where(r => Compare(r, e.Record) >= 0); break;
            }
            return set.Take(e.RecordCount).Cast<object>().ToList();
        }

        /// <summary>The records the control holds for its rows, top first.</summary>
        public int[] Rows()
        {
            var rows = new List<int>();
            for (int i = 0; Wnd.GetRowRecord(i) != null; i++) rows.Add((int)Wnd.GetRowRecord(i));
            return rows.ToArray();
        }

        public static void Pump()
        {
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }

        /// <summary>Raises a protected On... method of a control, as the window system would.</summary>
        public static void Raise(Control control, string method, EventArgs e)
        {
            typeof(Control).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { e.GetType() }, null)
                .Invoke(control, new object[] { e });
        }

        public void Key(Keys key)
        {
            Raise(Wnd, "OnPreviewKeyDown", new PreviewKeyDownEventArgs(key));
            Pump();
        }

        /// <summary>Presses and releases the button of the control's record bar that lies at y.</summary>
        public void PressBar(Func<int, int> y)
        {
            DBScrollBar bar = Wnd.Controls.OfType<DBScrollBar>().First(b => b.Visible);
            Raise(bar, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 2, y(bar.Height), 0));
            Raise(bar, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 2, y(bar.Height), 0));
            Pump();
        }

        public void Dispose()
        {
            Form.Dispose();
        }
    }
}
