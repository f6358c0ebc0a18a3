using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using FenviVan;
using Todo;
using Xunit;

namespace ToDo.Tests
{
    public class RuleTests
    {
        [Fact]
        public void NextDispIndexVisitsDueRecordsWithSeparatorSlotsAndWraps()
        {
            Strip.WriteData(0);
            using (var strip = new Strip(0,
                Strip.Todo("済", DateTime.Today, state: 2),
                Strip.Todo("今日", DateTime.Today),
                Strip.Todo("先", DateTime.Today.AddDays(5), notice: 4),
                Strip.Todo("通知日", DateTime.Today.AddDays(5), notice: 5),
                Strip.Todo("処理中", DateTime.Today.AddDays(100), state: 1)))
            {
                var sequence = new List<int>();
                int index = -1;
                // Each call feeds back the index the previous one returned, starting from -1. The
                // seventh result, 2, equals the first, so the walk wraps around.
                for (int i = 0; i < 7; i++) sequence.Add(index = (int)Modal.Call(strip.Form, "GetNextDispIndex", index));
                Assert.Equal(new[] { 2, 3, 6, 7, 8, 9, 2 }, sequence);

                TodoData.TodoRecList.ForEach(r => r.state = 3);
                Assert.Equal(-1, (int)Modal.Call(strip.Form, "GetNextDispIndex", -1));
                Assert.Equal(5, (int)Modal.Call(strip.Form, "GetNextDispIndex", 4));
            }
        }

        [Fact]
        public void TodoDataRoundTripsAndFillsDefaults()
        {
            // Non-default values for the note, date, notice, state, colour and completion date, so
            // that each has to survive the write and the load.
            var todo = Strip.Todo("<書類>", new DateTime(2026, 12, 24, 18, 0, 0), notice: 7, state: 1);
            todo.datePlus = true;
            todo.useDefault = false;
            todo.charColor = Color.FromArgb(10, 20, 30);
            todo.compDate = new DateTime(2026, 12, 1);
            Strip.WriteData(1, todo);
            // Emptying the list first means the single record checked afterwards can only have
            // come from the file.
            TodoData.TodoRecList = new List<TODOREC>();
            TodoData.Load();
            var loaded = TodoData.TodoRecList.Single();
            Assert.True(loaded.Equals(todo));
            Assert.Equal(todo.compDate, loaded.compDate);
            // Load also restores the saved position, 1, and clears Modified.
            Assert.Equal(1, TodoData.Position);
            Assert.False(TodoData.Modified);

            // A file holding only a default colour and one bare note. The title falls back to its
            // built-in text, and the note takes useDefault with the default colour, whose ARGB
            // value equals Color.Blue's.
            File.WriteAllText(Strip.DataFile, "<Todo><DefaultColor>-16776961</DefaultColor><TodoList><TodoRec><TodoNote>色なし</TodoNote></TodoRec></TodoList></Todo>");
            TodoData.Load();
            Assert.Equal("ＴＯＤＯ電光掲示板", TodoData.TitleName);
            loaded = TodoData.TodoRecList.Single();
            Assert.True(loaded.useDefault);
            Assert.Equal(Color.Blue.ToArgb(), loaded.charColor.ToArgb());
        }

        /// <summary>A list screen over the todos given, with the first one selected.</summary>
        static TodoListForm List(params string[] notes)
        {
            // Modified is cleared so that later asserts see only the test's own changes. The form
            // is shown and pumped so its rows are laid out before TOP selects the first.
            Strip.WriteData(0, notes.Select(n => Strip.Todo(n, DateTime.Today)).ToArray());
            TodoData.Modified = false;
            var list = new TodoListForm();
            list.Show();
            Strip.Pump();
            list.MoveSelectedRecord(SetViewRecordMode.TOP);
            return list;
        }

        [Fact]
        public void ListScreenMovesAndEditsAtTheEndsOfTheList()
        {
            using (var list = List("一", "二", "三"))
            {
                Assert.Equal(0, list.SelectedRowIndex);
                Assert.False(list.HasPreviousRecord());
                Assert.False(list.MoveSelectedRecord(SetViewRecordMode.PREVLINE));
                Assert.True(list.MoveSelectedRecord(SetViewRecordMode.BOTTOM));
                Assert.Equal(2, list.SelectedRowIndex);
                Assert.False(list.HasNextRecord());
                Assert.False(list.MoveSelectedRecord(SetViewRecordMode.NEXTLINE));

                using (var modal = new Modal(Modal.Press(DialogResult.No), Modal.Press(DialogResult.Yes)))
                {
                    // The first question is answered No and deletes nothing; the second is
                    // answered Yes and removes the selected last record.
                    Assert.False(list.DeleteRecord());
                    Assert.True(list.DeleteRecord());
                    Assert.Equal(new[] { "このTodoを削除しますか？", "このTodoを削除しますか？" }, modal.Messages);
                }
                Assert.Equal(1, list.SelectedRowIndex);         // the last went; the one before it is selected
                Assert.True(TodoData.Modified);

                var added = Strip.Todo("四", DateTime.Today);
                // The new record lands at index 2 and becomes the selection; UpdateRecord then
                // puts the given object itself into that slot.
                list.InsertRecord(added);
                Assert.Equal(2, list.SelectedRowIndex);
                var changed = Strip.Todo("四を直す", DateTime.Today);
                list.UpdateRecord(changed);
                Assert.Equal(new[] { "一", "二", "四を直す" }, TodoData.TodoRecList.Select(r => r.todoNote));
                Assert.Same(changed, TodoData.TodoRecList[list.SelectedRowIndex]);
            }
        }

        [Fact]
        public void ListScreenHighlightsTheSelectedTodoAfterPagingPastTheEnd()
        {
            using (var list = List(Enumerable.Range(1, 25).Select(n => "予定" + n).ToArray()))
            {
                var scrollWnd = list.Controls.OfType<ScrollWnd>().Single();
                // Pages twice through the private key handler, the path that real key presses
                // take, then finds which visible row holds the selected record.
                for (int i = 0; i < 2; i++) Modal.Call(scrollWnd, "OnPreviewKeyDown", new PreviewKeyDownEventArgs(Keys.PageDown));
                Strip.Pump();
                int row = Enumerable.Range(0, 25).First(r => scrollWnd.GetRowRecord(r) == scrollWnd.SelectedRowRecord);
                // The row's rectangle in screen coordinates. The pixels are copied from the
                // screen, so the form has to be visible and uncovered.
                var rect = scrollWnd.RectangleToScreen(scrollWnd.GetDrawRectangle(new RectangleF(0, row, 1, 1)));
                using (var shot = new Bitmap(rect.Width, rect.Height))
                {
                    using (var g = Graphics.FromImage(shot)) g.CopyFromScreen(rect.Location, Point.Empty, rect.Size);
                    int lit = 0;
                    // Counts the pixels across the row's middle that have exactly the highlight
                    // colour. More than half must match, since text covers only part of a
                    // highlighted row.
                    for (int x = 0; x < rect.Width; x++) if (shot.GetPixel(x, rect.Height / 2).ToArgb() == SystemColors.Highlight.ToArgb()) lit++;
                    Assert.True(lit > rect.Width / 2, "the selected row is not highlighted");
                }
            }
        }

        [Fact]
        public void DialogCloseStaysOpenWhenTheNoteIsRefusedOrTheSaveCancelled()
        {
            using (var list = List("一"))
            using (var dialog = new TodoDialog(1, list))
            {
                var note = Modal.Field<TextBox>(dialog, "todoNoteTextBox");
                var close = Modal.Field<Button>(dialog, "closeButton");
                int closings = 0;
                var seen = new List<string>();     // closings so far : すること
                dialog.FormClosed += (s, e) => closings++;
                using (var modal = new Modal(Modal.Press(DialogResult.OK), Modal.Press(DialogResult.Cancel)))
                {
                    // The clicks run through BeginInvoke after Shown, so they execute inside
                    // ShowDialog's modal loop, where Modal's timer can answer the message boxes
                    // they raise.
                    dialog.Shown += (s, e) => dialog.BeginInvoke((Action)(() =>
                    {
                        note.Text = "";
                        close.PerformClick();                   // refused: するべき内容が入力されていません
                        // Records the closing count and the note text after each refused close;
                        // both entries show 0 closings, so the dialog stayed open.
                        seen.Add(closings + ":" + note.Text);
                        note.Text = "一を直す";
                        close.PerformClick();                   // このTodoを保存しますか？ キャンセル
                        seen.Add(closings + ":" + note.Text);
                        note.Text = "一";
                        // Nothing differs from the stored record now, so no question is asked and
                        // this close succeeds.
                        close.PerformClick();                   // unchanged: closes
                    }));
                    Assert.Equal(DialogResult.Cancel, dialog.ShowDialog(list));
                    Assert.Equal(2, modal.Messages.Count);
                }
                Assert.Equal(new[] { "0:", "0:一を直す" }, seen);
                // The cancelled save left the stored note unchanged.
                Assert.Equal("一", TodoData.TodoRecList.Single().todoNote);
            }
        }

        [Fact]
        public void DialogRefusesAnEmptyNoteAndAsksOnlyForAChangedRecord()
        {
            using (var list = List("一", "二"))
            using (var dialog = new TodoDialog(1, list))
            {
                dialog.Show();
                Strip.Pump();
                var note = Modal.Field<TextBox>(dialog, "todoNoteTextBox");
                Assert.Equal("一", note.Text);

                Modal.Field<ToolStripButton>(dialog, "moveNextButton").PerformClick();   // unchanged: no question
                Assert.Equal("二", note.Text);

                // A note of only whitespace counts as empty: the move is refused with a warning,
                // and the selection stays on index 1.
                note.Text = "  ";
                using (var modal = new Modal(Modal.Press(DialogResult.OK)))
                {
                    Modal.Field<ToolStripButton>(dialog, "moveFirstButton").PerformClick();
                    Assert.Equal(new[] { "するべき内容が入力されていません" }, modal.Messages);
                }
                Assert.Equal(1, list.SelectedRowIndex);

                note.Text = "二を直す";
                using (var modal = new Modal(Modal.Press(DialogResult.Cancel), Modal.Press(DialogResult.Yes)))
                {
                    // Cancel on the save question stops the move and leaves the record as stored.
                    // Pressing again and answering Yes saves the change, then moves to the first
                    // record.
                    Modal.Field<ToolStripButton>(dialog, "moveFirstButton").PerformClick();
                    Assert.Equal(1, list.SelectedRowIndex);
                    Assert.Equal("二", TodoData.TodoRecList[1].todoNote);
                    Modal.Field<ToolStripButton>(dialog, "moveFirstButton").PerformClick();
                    Assert.Equal(2, modal.Messages.Count);
                }
                Assert.Equal("二を直す", TodoData.TodoRecList[1].todoNote);
                Assert.Equal(0, list.SelectedRowIndex);
                Assert.Equal("一", note.Text);
            }
        }
    }
}
