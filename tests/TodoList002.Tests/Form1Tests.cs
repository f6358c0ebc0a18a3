using System.IO;
using System.Linq;
using System.Windows.Forms;
using ToDo.Tests;
using Xunit;

namespace TodoList002.Tests
{
    public class Form1Tests
    {
        /// <summary>
        /// Three lines, the second checked; its text holds a comma, which must survive reading and
        /// writing.
        /// </summary>
        const string Data = "0,牛乳を買う\r\n1,会議, 14時\r\n0,掃除\r\n";

        [Fact]
        public void StartLoadsTheDataAndClosingWritesItThenAsks()
        {
            using (var window = new ListWindow(Data))
            {
                Assert.Equal(new[] { "0,牛乳を買う", "1,会議, 14時", "0,掃除" }, window.Items());
                window.List.Items.RemoveAt(2);
                using (var modal = new Modal(Modal.Press(DialogResult.No)))
                {
                    // Closing first writes the list to FormData.tdo and then asks whether to end;
                    // answering No keeps the window open.
                    window.Form.Close();
                    Assert.Equal(new[] { "終了しますか？" }, modal.Messages);
                }
                Assert.False(window.Form.IsDisposed);
                // The removed third line is gone from the written file.
                Assert.Equal("0,牛乳を買う\r\n1,会議, 14時\r\n", File.ReadAllText(ListWindow.DataFile, ListWindow.ShiftJis));

                File.Delete(ListWindow.DataFile);
                // A folder with the file's name makes the write fail, so the close shows the error
                // first and then still asks.
                Directory.CreateDirectory(ListWindow.DataFile);   // the file cannot be written
                using (var modal = new Modal(Modal.Press(DialogResult.OK), Modal.Press(DialogResult.No)))
                {
                    // The folder is removed even if Close throws, so Dispose and later tests can
                    // write the file again.
                    try { window.Form.Close(); }
                    finally { Directory.Delete(ListWindow.DataFile); }
                    Assert.Equal(new[] { "ファイルの書き込みエラー", "終了しますか？" }, modal.Messages);
                }
            }
        }

        [Fact]
        public void AddOpensTodoEditFromTheMenusAndKeys()
        {
            using (var window = new ListWindow(""))
            {
                void add(string text)
                {
                    var edit = ListWindow.Opened<TodoEdit>();
                    Modal.Field<TextBox>(edit, "textBox1").Text = text;
                    Modal.Field<Button>(edit, "addButton").PerformClick();
                    ListWindow.Pump();
                }
                window.Click("追加ToolStripMenuItem");
                add("一");
                window.Click("toolStripMenuItem1");
                Assert.Equal(1, window.Form.todoEditOpen);
                window.Click("toolStripMenuItem1");           // already open: no second window
                add("二");
                // Adding closes the edit window, so the counter is back to 0.
                Assert.Equal(0, window.Form.todoEditOpen);
                window.Key(Keys.Enter);
                add("三");
                window.Key(Keys.Control | Keys.T);
                add("四");
                // Each route appends an unchecked item at the end.
                Assert.Equal(new[] { "0,一", "0,二", "0,三", "0,四" }, window.Items());
            }
        }

        [Fact]
        public void EditShowsTheTextAndSavingReplacesItKeepingTheCheck()
        {
            using (var window = new ListWindow(Data))
            {
                window.List.SelectedIndex = 1;
                window.Click("選択Todoを編集ToolStripMenuItem");
                // The edit window shows the text without its flag.
                var edit = ListWindow.Opened<SelectItemE>();
                var text = Modal.Field<TextBox>(edit, "textBox1");
                Assert.Equal("会議, 14時", text.Text);
                text.Text = "会議, 15時";
                // Saving replaces the text at the same index and keeps item 1 checked.
                Modal.Field<Button>(edit, "saveButton").PerformClick();
                ListWindow.Pump();

                window.List.SelectedIndex = 2;
                // Ctrl+E is the key route to the same edit window.
                window.Key(Keys.Control | Keys.E);
                edit = ListWindow.Opened<SelectItemE>();
                Modal.Field<TextBox>(edit, "textBox1").Text = "床の掃除";
                Modal.Field<Button>(edit, "saveButton").PerformClick();
                Assert.Equal(new[] { "0,牛乳を買う", "1,会議, 15時", "0,床の掃除" }, window.Items());
            }
        }

        [Fact]
        public void DeleteFromTheMenusAtOnceAndFromTheKeysAfterAsking()
        {
            using (var window = new ListWindow(Data + "0,洗濯\r\n"))
            {
                window.List.SelectedIndex = 0;
                // Both menu routes delete the selected item at once, without asking.
                window.Click("選択Todoを削除ToolStripMenuItem");
                window.List.SelectedIndex = 0;
                window.Click("toolStripMenuItem2");
                Assert.Equal(new[] { "0,掃除", "0,洗濯" }, window.Items());
                window.List.SelectedIndex = 1;
                // The answers match the three key presses in order: No keeps the item, then two
                // Yes answers empty the list.
                using (var modal = new Modal(Modal.Press(DialogResult.No), Modal.Press(DialogResult.Yes), Modal.Press(DialogResult.Yes)))
                {
                    window.Key(Keys.Control | Keys.Delete);
                    Assert.Equal(2, window.List.Items.Count);
                    window.Key(Keys.Control | Keys.Delete);
                    window.List.SelectedIndex = 0;
                    window.Key(Keys.Control | Keys.Back);
                    Assert.Equal(new[] { "削除しますか？", "削除しますか？", "削除しますか？" }, modal.Messages);
                }
                Assert.Empty(window.Items());
            }
        }

        [Fact]
        public void UpAndDownMoveTheItemWithItsCheckMarkButNotPastTheEnds()
        {
            using (var window = new ListWindow(Data))
            {
                window.List.SelectedIndex = 1;
                // Moving up swaps the item with the one above, check mark included.
                window.Click("選択Todoを上にToolStripMenuItem");
                Assert.Equal(new[] { "1,会議, 14時", "0,牛乳を買う", "0,掃除" }, window.Items());
                window.List.SelectedIndex = 0;
                // At the top, Ctrl+Up changes nothing.
                window.Key(Keys.Control | Keys.Up);
                // Traced through the expected order: toolStripMenuItem5 moves the top item down
                // one, then Ctrl+Down moves 会議 from index 1 to the end.
                window.Click("toolStripMenuItem5");
                window.List.SelectedIndex = 1;
                window.Key(Keys.Control | Keys.Down);
                Assert.Equal(new[] { "0,牛乳を買う", "0,掃除", "1,会議, 14時" }, window.Items());
                window.List.SelectedIndex = 2;
                // At the bottom, the down item changes nothing.
                window.Click("選択Todoを下にToolStripMenuItem");
                Assert.Equal(new[] { "0,牛乳を買う", "0,掃除", "1,会議, 14時" }, window.Items());
                // The selection is still on index 2, and toolStripMenuItem4 moves that item up
                // one, back between the other two.
                window.Click("toolStripMenuItem4");
                Assert.Equal(new[] { "0,牛乳を買う", "1,会議, 14時", "0,掃除" }, window.Items());
            }
        }

        [Fact]
        public void CheckedItemsWindowListsThemOrAnErrorShows()
        {
            using (var window = new ListWindow(Data))
            {
                window.Click("チェックしたTodoを表示するToolStripMenuItem");
                var shown = ListWindow.Opened<CheckItemsShow>();
                // The window lists only the checked items, without flags.
                Assert.Equal(new object[] { "会議, 14時" }, Modal.Field<ListBox>(shown, "listBox1").Items.Cast<object>());
                // checkItemsShowOpen is 1 while that window is open and back to 0 once it closes.
                Assert.Equal(1, window.Form.checkItemsShowOpen);
                shown.Close();
                Assert.Equal(0, window.Form.checkItemsShowOpen);

                window.List.SetItemChecked(1, false);
                using (var modal = new Modal(Modal.Press(DialogResult.OK)))
                {
                    // With nothing checked, this second menu item shows an error instead of a
                    // window.
                    window.Click("チェックしたToDoを表示ToolStripMenuItem");
                    Assert.Equal(new[] { "チェックボックスの項目にチェックが入っていません。" }, modal.Messages);
                }
            }
        }

        [Fact]
        public void MenuTogglesTopMostAndShowsTheVersion()
        {
            using (var window = new ListWindow(Data))
            {
                // MenuCheck toggles TopMost on each click.
                window.Form.MenuCheck.PerformClick();
                Assert.True(window.Form.TopMost);
                window.Form.MenuCheck.PerformClick();
                Assert.False(window.Form.TopMost);
                using (var modal = new Modal(Modal.Press(DialogResult.OK)))
                {
                    window.Click("バージョン情報ToolStripMenuItem");
                    Assert.Equal(new[] { "ToDo Ver 1.001\n山田太郎" }, modal.Messages);
                }
            }
        }

        /// <summary>Chooses a file in Mono's file dialog of Form1, as a user types its name and presses OK.</summary>
        static System.Action<Form> Choose(ListWindow window, string dialog, string path)
        {
            // The handler receives the dialog's window, but the name is typed through the
            // FileDialog component Form1 holds, in its non-public fileNameComboBox field.
            return form =>
            {
                var fileDialog = Modal.Field<FileDialog>(window.Form, dialog);
                const System.Reflection.BindingFlags flags = System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic;
                ((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", flags).GetValue(fileDialog)).Text = path;
                // Button texts may carry & for access keys, so they are compared with it removed;
                // whichever of Save or Open the dialog has is pressed.
                Modal.Descendants(form).OfType<Button>().First(b => b.Text.Replace("&", "") == "Save" || b.Text.Replace("&", "") == "Open").PerformClick();
            };
        }

        [Fact]
        public void FileMenuSavesAndOpensTdoFiles()
        {
            // Any file left at this path is removed so the save creates it anew.
            string other = Path.Combine(Path.GetTempPath(), "todo-menu.tdo");
            File.Delete(other);
            using (var window = new ListWindow(Data))
            {
                // The save dialog is answered by choosing the path, then the confirmation box with
                // OK.
                using (var modal = new Modal(Choose(window, "saveFileDialog1", other), Modal.Press(DialogResult.OK)))
                {
                    window.Click("保存SToolStripMenuItem");
                    Assert.Equal(new[] { "保存しました。" }, modal.Messages);
                }
                Assert.Equal(Data, File.ReadAllText(other, ListWindow.ShiftJis));

                window.List.Items.Clear();
                // Opening asks a question first, answered Yes, and then shows the open dialog,
                // answered with the path.
                using (new Modal(Modal.Press(DialogResult.Yes), Choose(window, "openFileDialog1", other)))
                {
                    window.Click("開くOToolStripMenuItem");
                }
                Assert.Equal(new[] { "0,牛乳を買う", "1,会議, 14時", "0,掃除" }, window.Items());

                // Each write to FormData.tdo holds the list once, after a save or another write.
                using (new Modal(Modal.Press(DialogResult.No)))
                {
                    // Only the question is answered here, with No.
                    window.Click("開くOToolStripMenuItem");
                }
                Assert.Equal(Data, File.ReadAllText(ListWindow.DataFile, ListWindow.ShiftJis));
                // A further write through button1_Click leaves the same contents, the list once
                // and not twice.
                Modal.Call(window.Form, "button1_Click", window.Form, System.EventArgs.Empty);
                Assert.Equal(Data, File.ReadAllText(ListWindow.DataFile, ListWindow.ShiftJis));
            }
            File.Delete(other);
        }

        [Fact]
        public void SavedFilesHoldAFlagLineEachAndReadBackWithTheirCommas()
        {
            string other = Path.Combine(Path.GetTempPath(), "todo-list.tdo");
            using (var window = new ListWindow(Data))
            {
                // BodyWrite writes the same flag-line format as the data file.
                Modal.Call(window.Form, "BodyWrite", other);
                Assert.Equal(Data, File.ReadAllText(other, ListWindow.ShiftJis));

                // When read, lines with a flag other than 0 or 1, or with nothing after the flag,
                // are dropped; text after the first comma keeps its own commas.
                File.WriteAllText(other, "1,a,b\r\n2,skipped\r\n0,c\r\n1\r\n1,never lost\r\n", ListWindow.ShiftJis);
                Modal.Call(window.Form, "read_file", other);
                Assert.Equal(new[] { "1,a,b", "0,c", "1,never lost" }, window.Items());

                Modal.Field<TextBox>(window.Form, "textBox1").Text = "0,d\r\n\r\n1,e";
                // button2_Click reads the lines of textBox1 into the list and skips the empty
                // line.
                Modal.Call(window.Form, "button2_Click", window.Form, System.EventArgs.Empty);
                Assert.Equal(new[] { "0,d", "1,e" }, window.Items());
            }
            File.Delete(other);
        }
    }
}
