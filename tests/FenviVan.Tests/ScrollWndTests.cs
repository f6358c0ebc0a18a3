/*
 * Checks ScrollWnd's row paging, selection and hit testing by driving it the way the window system
 * would. Record-bar presses, keys, wheel turns and clicks go through ScrollWndHost, whose handler
 * answers each fetch from an in-memory list of integers, and Rows() shows which records the
 * control then holds. The last two tests build a bare ScrollWnd with fixed data sizes to check
 * pane hit testing and position clamping.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FenviVan;
using Xunit;

namespace FenviVan.Tests
{
    public class ScrollWndTests
    {
        /// <summary>
        /// Height of each record-bar button band, so positions such as W + 1 or h - 2 * W - 1 land
        /// in a chosen band from either end.
        /// </summary>
        static readonly int W = SystemInformation.VerticalScrollBarWidth;

        static int[] Range(int start, int count)
        {
            return Enumerable.Range(start, count).ToArray();
        }

        [Fact]
        public void RecordBarPagesTheRowsThroughTheHost()
        {
            using (var host = new ScrollWndHost(30))
            {
                Assert.Equal(Range(0, 10), host.Rows());

                // h - W - 1 lies in the second band from the bottom, the next-line button.
                host.PressBar(h => h - W - 1);          // next line: scrolls the window up one row
                Assert.Equal(Range(1, 10), host.Rows());
                host.PressBar(h => W + 1);              // previous line
                Assert.Equal(Range(0, 10), host.Rows());
                host.PressBar(h => 1);                  // previous line at the top changes nothing
                host.PressBar(h => W + 1);
                Assert.Equal(Range(0, 10), host.Rows());

                // With 30 records, the last eight (22 to 29) fill the top of the ten-row view.
                host.PressBar(h => h - 1);              // bottom: two rows left blank under the last record
                Assert.Equal(Range(22, 8), host.Rows());
                host.PressBar(h => h - W - 1);          // next line at the end: nothing comes, the view still moves up
                Assert.Equal(Range(23, 7), host.Rows());
                // Fetches the records before the old top record 23, that is 22 down to 13, and
                // shows them top first.
                host.PressBar(h => 2 * W + 1);          // previous page
                Assert.Equal(Range(13, 10), host.Rows());
                host.PressBar(h => 1);                  // top
                Assert.Equal(Range(0, 10), host.Rows());
            }
        }

        [Fact]
        public void NextPageShortOfRecordsKeepsScrollingUntilTwoRowsRemain()
        {
            using (var host = new ScrollWndHost(23))
            {
                // Starting from 0..9, the ten records after 9 arrive: 10 to 19.
                host.PressBar(h => h - 2 * W - 1);      // next page: 10 asked, 10 come
                Assert.Equal(Range(10, 10), host.Rows());
                host.PressBar(h => h - 2 * W - 1);      // 3 come back; 7 more top rows go
                Assert.Equal(Range(20, 3), host.Rows());
                // A further page finds nothing after 22, so only one more row scrolls off.
                host.PressBar(h => h - 2 * W - 1);      // none come; the cache stops at two rows
                Assert.Equal(Range(21, 2), host.Rows());
            }
        }

        [Fact]
        public void ResizeRefillsOrTrimsTheRows()
        {
            using (var host = new ScrollWndHost(30))
            {
                // The data pane is the control height less the 20 px header. 150 px gives 15 rows
                // of 10 px, which are fetched; 70 px leaves 50 px, so five rows are kept.
                host.Wnd.Height = 170;
                ScrollWndHost.Pump();
                Assert.Equal(15, host.Wnd.ViewRowCount);
                Assert.Equal(Range(0, 15), host.Rows());
                host.Wnd.Height = 70;
                ScrollWndHost.Pump();
                Assert.Equal(Range(0, 5), host.Rows());
            }
        }

        [Fact]
        public void CurrentButtonCentresTheSelectedRecord()
        {
            using (var host = new ScrollWndHost(40))
            {
                host.Wnd.SelectedRowRecord = 3;
                // Bottom pages record 3 out of view; the selection stays on it but has no row,
                // which is reported as index -1.
                host.PressBar(h => h - 1);
                Assert.Equal(-1, host.Wnd.SelectedRowIndex);

                // Fewer than four records come before 3, so the view starts at record 0.
                host.PressBar(h => h / 2);              // HILITEMID: five records before it, then the view from there
                Assert.Equal(Range(0, 10), host.Rows());
                Assert.Equal(3, host.Wnd.SelectedRowRecord);

                host.Wnd.SelectedRowRecord = 25;
                host.PressBar(h => h / 2);
                // The view starts four records above 25, which puts 25 on row index 4 of the ten.
                Assert.Equal(Range(21, 10), host.Rows());
                Assert.Equal(25, host.Wnd.SelectedRowRecord);
                Assert.Equal(4, host.Wnd.SelectedRowIndex);
            }
        }

        [Fact]
        public void KeysMoveTheSelectionAndPageAtTheEdges()
        {
            using (var host = new ScrollWndHost(12))
            {
                Assert.True(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.TOP));
                host.Key(Keys.Up);                      // at the first record: stays
                Assert.Equal(0, host.Wnd.SelectedRowRecord);
                for (int i = 0; i < 9; i++) host.Key(Keys.Down);
                Assert.Equal(9, host.Wnd.SelectedRowRecord);
                Assert.Equal(Range(0, 10), host.Rows());

                host.Key(Keys.Down);                    // past the last whole row: a line is paged in
                Assert.Equal(10, host.Wnd.SelectedRowRecord);
                Assert.Equal(Range(1, 10), host.Rows());
                // Page down can only reach 11, the last record; page up then goes ten back to 1,
                // the top row of the view.
                host.Key(Keys.PageDown);
                Assert.Equal(11, host.Wnd.SelectedRowRecord);
                host.Key(Keys.PageUp);
                Assert.Equal(1, host.Wnd.SelectedRowRecord);
                Assert.Equal(0, host.Wnd.SelectedRowIndex);
                // Up from the top row pages one line in, restoring 0..9.
                host.Key(Keys.Up);
                Assert.Equal(0, host.Wnd.SelectedRowRecord);
                Assert.Equal(Range(0, 10), host.Rows());
            }
        }

        [Fact]
        public void WheelAndMouseMoveTheViewAndSelection()
        {
            using (var host = new ScrollWndHost(30))
            {
                // A delta of -240 is two notches downward and scrolls two rows, from 0..9 to
                // 2..11.
                ScrollWndHost.Raise(host.Wnd, "OnMouseWheel", new MouseEventArgs(MouseButtons.None, 0, 250, 50, -240));
                ScrollWndHost.Pump();
                Assert.Equal(Range(2, 10), host.Rows());

                // y = 20 + 3 * 10 + 5 is the middle of row 3 below the header, and that row now
                // holds record 5.
                ScrollWndHost.Raise(host.Wnd, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 250, 20 + 3 * 10 + 5, 0));
                Assert.Equal(5, host.Wnd.SelectedRowRecord);
                ScrollWndHost.Raise(host.Wnd, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 250, 5, 0));
                Assert.Equal(5, host.Wnd.SelectedRowRecord);    // a click on the header keeps the selection
            }
        }

        [Fact]
        public void MoveSelectedRowRecordAtTheEnds()
        {
            using (var host = new ScrollWndHost(12))
            {
                Assert.True(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.BOTTOM));
                Assert.Equal(11, host.Wnd.SelectedRowRecord);
                Assert.False(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.NEXTLINE));
                Assert.True(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.PREVLINE));
                Assert.Equal(10, host.Wnd.SelectedRowRecord);
                Assert.True(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.TOP));
                Assert.False(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.PREVLINE));

                // Once the host's list is emptied and InvalidateRecordList(0) is called, TOP finds
                // no record and returns false.
                host.Records.Clear();
                host.Wnd.InvalidateRecordList(0);
                Assert.False(host.Wnd.MoveSelectedRowRecord(SetViewRecordMode.TOP));
            }
        }

        [Fact]
        public void GetPointDataInfoNamesThePanes()
        {
            using (var form = new Form { ClientSize = new Size(500, 300) })
            {
                // The rectangles asserted below show the layout: header 20 px, rows 10 px, a 200
                // px name pane, then 100 px per data column.
                var wnd = new ScrollWnd { DataSize = new Size(3, 50), FooterHeight = 20, Size = new Size(420, 200) };
                form.Controls.Add(wnd);
                form.Show();
                int x = 0, y = 0;
                var rect = new Rectangle();
                // The return value names the pane: 0 is the header over the names, 1 the header
                // over data, 2 a name cell, 3 a data cell, 4 and 5 the footer under names and
                // data, and -1 elsewhere, such as the vertical scroll bar. x and y are unit
                // indexes, set to -1 where they do not apply.
                Assert.Equal(0, wnd.GetPointDataInfo(new Point(10, 10), ref x, ref y, ref rect));
                Assert.Equal(1, wnd.GetPointDataInfo(new Point(310, 10), ref x, ref y, ref rect));
                Assert.Equal(new Point(1, -1), new Point(x, y));
                Assert.Equal(2, wnd.GetPointDataInfo(new Point(10, 45), ref x, ref y, ref rect));
                Assert.Equal(new Point(-1, 2), new Point(x, y));
                Assert.Equal(new Rectangle(0, 40, 200, 10), rect);
                // (250, 35) falls in column (250 - 200) / 100 = 0 and row (35 - 20) / 10 = 1,
                // whose cell is (200, 30, 100, 10).
                Assert.Equal(3, wnd.GetPointDataInfo(new Point(250, 35), ref x, ref y, ref rect));
                Assert.Equal(new Point(0, 1), new Point(x, y));
                Assert.Equal(new Rectangle(200, 30, 100, 10), rect);
                Assert.Equal(4, wnd.GetPointDataInfo(new Point(10, 190), ref x, ref y, ref rect));
                // Both y = 190 and a point one horizontal scroll-bar height above it count as
                // footer.
                int footerY = 190 - SystemInformation.HorizontalScrollBarHeight;
                Assert.Equal(4, wnd.GetPointDataInfo(new Point(10, footerY), ref x, ref y, ref rect));
                Assert.True(rect.Contains(10, footerY), rect.ToString());
                Assert.Equal(5, wnd.GetPointDataInfo(new Point(250, 190), ref x, ref y, ref rect));
                Assert.Equal(5, wnd.GetPointDataInfo(new Point(250, footerY), ref x, ref y, ref rect));
                Assert.True(rect.Contains(250, footerY), rect.ToString());
                Assert.Equal(-1, wnd.GetPointDataInfo(new Point(419 - W / 2, 60), ref x, ref y, ref rect));
            }
        }

        [Fact]
        public void SetDataPosClampsToOneBlankUnitPastTheEnd()
        {
            using (var form = new Form { ClientSize = new Size(800, 300) })
            {
                // Sized so that exactly 5 columns of 100 px and 10 rows of 10 px show beside the
                // 200 px names and under the 20 px header.
                var wnd = new ScrollWnd { DataSize = new Size(50, 40), Size = new Size(200 + 500 + W, 20 + 100 + SystemInformation.HorizontalScrollBarHeight) };
                form.Controls.Add(wnd);
                form.Show();
                wnd.DataPos = new Point(1000, 1000);
                // Each axis clamps to size - visible + 1: 50 - 5 + 1 = 46 and 40 - 10 + 1 = 31,
                // one blank unit past the last full page.
                Assert.Equal(new Point(50 - 5 + 1, 40 - 10 + 1), wnd.DataPos);
                wnd.DataPos = new Point(-3, 7);
                Assert.Equal(new Point(0, 7), wnd.DataPos);
            }
        }
    }
}
