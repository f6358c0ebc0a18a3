using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Linq;
using System.Xml.Linq;
using FenviVan;
using Todo;
using Xunit;

namespace ToDo.Tests
{
    public class StripJobTests
    {
        [Fact]
        public void SecondStartShowsAlreadyRunningAndEnds()
        {
            // held signals that the other thread owns the mutex, so Main never runs before it is
            // taken; release keeps it owned until the check is done.
            var held = new ManualResetEvent(false);
            var release = new ManualResetEvent(false);
            var owner = new Thread(() =>
            {
                // Program names its mutex after the product, which is the ToDo program's.
                using (var mutex = new Mutex(false, typeof(MainForm).Assembly.GetCustomAttribute<AssemblyProductAttribute>().Product))
                {
                    mutex.WaitOne();
                    held.Set();
                    release.WaitOne();
                    mutex.ReleaseMutex();
                }
            });
            owner.Start();
            held.WaitOne();
            try
            {
                using (var modal = new Modal(Modal.Press(DialogResult.OK)))
                {
                    // Main is static and non-public, so it is called by reflection; with the mutex
                    // already owned, it is expected to show one message and return instead of
                    // opening the strip.
                    typeof(MainForm).Assembly.GetType("ToDo.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
                    Assert.Equal(new[] { "既に起動済みです。" }, modal.Messages);
                }
            }
            finally
            {
                // The mutex is released on the thread that took it, as a Mutex requires, and Join
                // waits for that before the test ends.
                release.Set();
                owner.Join();
            }
        }

        [Fact]
        public void StripScrollsTheDueNotesInTheirColours()
        {
            // This note has its own colour and datePlus set, so it is expected in blue with its
            // date and time in front, in yy/MM/dd HH:mm form.
            var dated = Strip.Todo("会議", new DateTime(2026, 1, 5, 9, 30, 0));
            dated.datePlus = true;
            dated.useDefault = false;
            dated.charColor = Color.Blue;
            // Of the other notes, the one ten days ahead with notice 3 and the one in state 2 are
            // never expected to scroll; the one two days ahead with notice 2 is.
            using (var strip = new Strip(1,
                dated,
                Strip.Todo("先の予定", DateTime.Today.AddDays(10), notice: 3),
                Strip.Todo("済んだ予定", DateTime.Today, state: 2),
                Strip.Todo("明後日の予定", DateTime.Today.AddDays(2), notice: 2)))
            {
                var area = Screen.PrimaryScreen.WorkingArea;
                // Position 1 puts the strip across the full width of the primary working area, 42
                // pixels high, on its bottom edge.
                Assert.Equal(new Rectangle(0, area.Bottom - 42, area.Width, 42), strip.Form.Bounds);
                var seen = new Dictionary<string, int>();
                var watch = Stopwatch.StartNew();
                // text holds one piece at a time, so each distinct piece is recorded with the
                // brush colour in use when it first appears; the loop ends after three pieces or
                // 30 seconds.
                while (seen.Count < 3 && watch.Elapsed < TimeSpan.FromSeconds(30))
                {
                    Application.DoEvents();
                    string text = strip.Field<string>("text");
                    if (text != "" && !seen.ContainsKey(text)) seen[text] = ((SolidBrush)strip.Field<Brush>("charBrush")).Color.ToArgb();
                }
                // The separator scrolls as a piece of its own, drawn in the default colour, red.
                Assert.Equal(new Dictionary<string, int> {
                    { "[26/01/05 09:30]会議", Color.Blue.ToArgb() }, { "・", Color.Red.ToArgb() }, { "明後日の予定", Color.Red.ToArgb() } }, seen);
            }
        }

        [Fact]
        public void WithNothingDueTheStripShowsTitleAndHelp()
        {
            using (var strip = new Strip(0, Strip.Todo("先の予定", DateTime.Today.AddDays(10), notice: 3)))
            {
                // Position 0 places the strip 2 pixels below the top of the working area.
                Assert.Equal(Screen.PrimaryScreen.WorkingArea.Top + 2, strip.Form.Top);
                while (strip.Field<string>("text") == "") Application.DoEvents();
                // With no note due, the text is the title, the separator, the help text and the
                // separator again.
                Assert.Equal("予定・右クリックでメニュー表示、左クリックで一時非表示・", strip.Field<string>("text"));
            }
        }

        [Fact]
        public void StripDrawsEveryLitPixelOfACharacterAsADot()
        {
            using (var strip = new Strip(0, Strip.Todo("■", DateTime.Today)))
            {
                // On a fresh board the first tick draws the first character just right of the visible width.
                Modal.Call(strip.Form, "DispStart");
                // The timer is stopped so the only tick is the one called next, and the board
                // stays as that tick left it.
                strip.Field<System.Windows.Forms.Timer>("timer").Stop();
                Modal.Call(strip.Form, "timer_Tick", strip.Form, EventArgs.Empty);
                Assert.Equal("■", strip.Field<string>("text"));

                var glyph = strip.Field<Bitmap>("charCanvas");
                var board = strip.Field<Bitmap>("boardCanvas");
                int lit = 0, dotPixels = 0;
                // A glyph pixel counts as lit when its blue channel is not zero.
                for (int x = 0; x < glyph.Width; x++)
                    for (int y = 0; y < glyph.Height; y++)
                        if (glyph.GetPixel(x, y).B != 0) lit++;
                // Only columns from the form's width onward are counted, where the first character
                // was drawn out of sight.
                for (int x = strip.Form.Width; x < board.Width; x++)
                    for (int y = 0; y < board.Height; y++)
                        if (board.GetPixel(x, y).ToArgb() == Color.Red.ToArgb()) dotPixels++;
                // For example, a glyph with 30 lit pixels must leave exactly 120 red board pixels;
                // red is the default colour the note uses.
                Assert.NotEqual(0, lit);
                Assert.Equal(lit * 4, dotPixels);     // each dot is 2 x 2 pixels
            }
        }

        [Fact]
        public void LeftClickHidesForShortTimeAndRightClickOpensTheMenu()
        {
            using (var strip = new Strip(0))
            {
                // overForm lies over the strip with the same bounds and is the form that takes the
                // mouse clicks.
                var over = strip.Field<OverForm>("overForm");
                Assert.Equal(strip.Form.Bounds, over.Bounds);
                Modal.Call(over, "OnMouseClick", new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0));
                Strip.Pump();
                Assert.True(strip.Field<ContextMenuStrip>("contextMenuStrip").Visible);
                // The menu is closed so it is not still open during the left-click check.
                strip.Field<ContextMenuStrip>("contextMenuStrip").Close();

                Modal.Call(over, "OnMouseClick", new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
                var stopTimer = strip.Field<System.Windows.Forms.Timer>("stopTimer");
                Assert.False(strip.Form.Visible);
                Assert.False(over.Visible);
                Assert.True(stopTimer.Enabled);
                // ShortTime 10 from the fixture becomes 10 × 1000 = 10 000 ms.
                Assert.Equal(10 * 1000, stopTimer.Interval);
            }
        }

        [Fact]
        public void StopMenuHidesForLongTimeAndThenShowsAgain()
        {
            using (var strip = new Strip(0))
            {
                var menu = strip.Field<ContextMenuStrip>("contextMenuStrip");
                menu.Show(0, 0);
                // The item text is built from LongTime 60 and is read while the menu is shown.
                Assert.Equal("60分間非表示", strip.MenuItem("stopMenuItem").Text);
                menu.Close();
                strip.Choose("stopMenuItem");
                Assert.False(strip.Form.Visible);
                // 60 minutes: 60 × 60 × 1000 = 3 600 000 ms.
                Assert.Equal(60 * 60 * 1000, strip.Field<System.Windows.Forms.Timer>("stopTimer").Interval);

                menu.Show(0, 0);
                // While the strip is hidden, the same item reads 表示, and choosing it shows the
                // strip at once and stops the timer.
                Assert.Equal("表示", strip.MenuItem("stopMenuItem").Text);
                menu.Close();
                strip.Choose("stopMenuItem");
                Assert.True(strip.Form.Visible);
                Assert.False(strip.Field<System.Windows.Forms.Timer>("stopTimer").Enabled);
            }
        }

        [Fact]
        public void ListScreenAddsATodoThatIsSavedAndShown()
        {
            // The first handler gets the list screen and posts Return, so the key arrives once
            // that window's modal loop runs; Return there opens the edit dialog, which the second
            // handler gets.
            using (var strip = new Strip(0))
            using (new Modal(
                list => list.BeginInvoke((Action)(() => Modal.Call(list, "OnKeyDown", new KeyEventArgs(Keys.Return)))),
                dialog =>
                {
                    var note = Modal.Field<TextBox>(dialog, "todoNoteTextBox");
                    note.Text = "牛乳を買う";
                    // OnLeave is raised by hand because setting Text moves no focus, so the box is
                    // otherwise never left.
                    Modal.Call(note, "OnLeave", EventArgs.Empty);
                    Modal.Field<Button>(dialog, "saveButton").PerformClick();
                    Modal.Field<Button>(dialog, "closeButton").PerformClick();
                    // The list screen is closed through a posted call, so it ends after the dialog
                    // has closed and lets Choose return.
                    dialog.Owner.BeginInvoke((Action)dialog.Owner.Close);
                }))
            {
                strip.Choose("editMenuItem");
                // The strip began with no notes, so the saved file must hold only the new one.
                var saved = XElement.Load(Strip.DataFile);
                Assert.Equal(new[] { "牛乳を買う" }, saved.Descendants("TodoNote").Select(e => e.Value));
                var watch = Stopwatch.StartNew();
                while (strip.Field<string>("text") != "牛乳を買う" && watch.Elapsed < TimeSpan.FromSeconds(30)) Application.DoEvents();
                Assert.Equal("牛乳を買う", strip.Field<string>("text"));
            }
        }

        [Fact]
        public void SettingsSaveMovesTheStripAndCancelChangesNothing()
        {
            // edit builds a handler for the settings dialog that types a title, picks position 1
            // and presses the given button; the first settings dialog gets the cancel handler, the
            // second the save handler.
            Action<Form> edit(string title, string button) => dialog =>
            {
                Modal.Field<TextBox>(dialog, "titleNameTextBox").Text = title;
                Modal.Field<ComboBox>(dialog, "positionComboBox").SelectedIndex = 1;
                Modal.Field<Button>(dialog, button).PerformClick();
            };
            using (var strip = new Strip(0))
            using (new Modal(edit("取り消す題", "cancelButton"), edit("新しい題", "saveButton")))
            {
                int top = strip.Form.Top;
                strip.Choose("settingMenuItem");
                // After cancelling, the file still has the fixture's title and the strip has not
                // moved.
                Assert.Equal("予定", XElement.Load(Strip.DataFile).Element("TitleName").Value);
                Assert.Equal(top, strip.Form.Top);

                strip.Choose("settingMenuItem");
                var saved = XElement.Load(Strip.DataFile);
                Assert.Equal("新しい題", saved.Element("TitleName").Value);
                Assert.Equal("1", saved.Element("Position").Value);
                // Saved position 1 moves the strip to the bottom of the working area, 42 pixels up
                // from its edge.
                Assert.Equal(Screen.PrimaryScreen.WorkingArea.Bottom - 42, strip.Form.Top);
            }
        }

        [Fact]
        public void EndMenuClosesTheProgramAndTakesTheTrayIconAway()
        {
            using (var strip = new Strip(0))
            {
                var icon = strip.Field<NotifyIcon>("notifyIcon");
                Assert.True(icon.Visible);
                Assert.NotNull(icon.Icon);
                strip.Choose("closeMenuItem");
                // Once the close item has run, the fixture's Dispose skips Close because the form
                // is already disposed.
                Assert.True(strip.Form.IsDisposed);
                Assert.Null(icon.Icon);     // disposed: taken out of the tray
            }
        }

        [Fact]
        public void UnreadableDataShowsDeadEndAndExitsWithOne()
        {
            // The program runs from a fresh folder holding copies of every file in its startup
            // folder except the data file, so the bad file written next is the one it reads.
            string dir = Path.Combine(Path.GetTempPath(), "todo-strip-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string file in Directory.GetFiles(Application.StartupPath))
                if (!file.EndsWith("TodoList.xml")) File.Copy(file, Path.Combine(dir, Path.GetFileName(file)));
            // Position holds text instead of a number; the expected result is a message box and
            // exit code 1.
            File.WriteAllText(Path.Combine(dir, "TodoList.xml"), "<Todo><Position>上</Position></Todo>");
            using (var program = Process.Start(new ProcessStartInfo("mono", "ToDo.exe") { WorkingDirectory = dir, UseShellExecute = false }))
            {
                // The message box is the program's only window named ToDo; Return presses its OK.
                string window = "";
                for (int i = 0; i < 100 && window == ""; i++)
                {
                    Thread.Sleep(200);
                    window = Run("xdotool", "search --onlyvisible --name ^ToDo$");
                }
                // The search prints one window id per line, and the key goes to the first.
                Run("xdotool", "key --window " + window.Split('\n')[0] + " Return");
                Assert.True(program.WaitForExit(20000));
                Assert.Equal(1, program.ExitCode);
            }
            Directory.Delete(dir, true);
        }

        static string Run(string file, string arguments)
        {
            var info = new ProcessStartInfo(file, arguments) { UseShellExecute = false, RedirectStandardOutput = true };
            using (var process = Process.Start(info))
            {
                // The output is read to the end before waiting for exit; it is trimmed, and is
                // empty when the search finds nothing.
                string output = process.StandardOutput.ReadToEnd().Trim();
                process.WaitForExit();
                return output;
            }
        }
    }
}
