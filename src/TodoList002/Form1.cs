using System;
using System.Text;
using System.Windows.Forms;

namespace TodoList002
{
    public partial class Form1 : Form
    {

        public Form1()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            // This is the same StartupPath-relative name that BodyWrite() passes to write_file, so
            // the list saved at closing is the one loaded on the next start.
            var filePath = Application.StartupPath + "\\" + "FormData.tdo";
            // read_file clears the list first and returns quietly when the file is missing, so a
            // first run starts with an empty list.
            read_file(filePath);
        }

        private void 追加ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var _formTodoEdit = new TodoEdit();
            _formTodoEdit.form1 = this;
            _formTodoEdit.Show();
        }


        private void 選択Todoを削除ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            selectItemDel(sender, e);
        }
        /// <summary>
        /// The null guard keeps RemoveAt from receiving -1 when nothing is selected; no
        /// confirmation is asked here.
        /// </summary>
        private void selectItemDel(object sender, EventArgs e)
        {
            //削除するListBox要素を確認、無いときは以下の処理は行わない
            if (checkedListBox1.SelectedItem == null)
                return;

            //選択しているIndexの要素を削除
            checkedListBox1.Items.RemoveAt(checkedListBox1.SelectedIndex);
        }

        private void タブ追加ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            TabAdd();
        }
        /// <summary>
        /// The menu item that reaches this is set invisible in InitializeComponent.
        /// </summary>
        private void TabAdd()
        {
            var _formTabEdit = new TabEdit();
            _formTabEdit.form1 = this;
            _formTabEdit.Show();
        }


        private void 選択Todoを上にToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;
            selectItemUp(sender, e);
        }

        private void 選択Todoを下にToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;
            selectItemDown(sender, e);
        }

        /// <summary>
        /// The move is done by removing the selected text and reinserting it one place higher,
        /// because items are plain strings. The check state is read before the removal, since
        /// RemoveAt drops it. Example: A,B,C with B at index 1 gives upIndex 0; B is removed from 1
        /// and inserted at 0, giving B,A,C, and B's check is restored at 0.
        /// </summary>
        private void selectItemUp(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;

            //選択しているアイテムのIndex-------------------------------
            int upIndex = checkedListBox1.SelectedIndex - 1;

            //選択しているアイテムのテキスト
            string upItem = checkedListBox1.SelectedItem.ToString();

            //チェックボックスが入っているかどうか
            bool bflag = checkedListBox1.GetItemChecked(checkedListBox1.SelectedIndex);

            //移動するときは先頭のインデックスをオーバーしているとき
            if (upIndex == -1)
                return;
            //選択中のアイテムを指定したIndexに追加に挿入する
            checkedListBox1.Items.RemoveAt(upIndex + 1);
            // Only ToString() of the item survives the move, which matches how read_file adds
            // items as strings.
            checkedListBox1.Items.Insert(upIndex, upItem);

            //アイテムに対してのチェックの状態を再度適用する
            checkedListBox1.SetItemChecked(upIndex, bflag);
        }

        /// <summary>
        /// The mirror of selectItemUp. Example: A,B,C with A at index 0 gives downIndex 1; A is
        /// removed, leaving B,C, then inserted at 1, giving B,A,C. For the last item, downIndex
        /// equals Items.Count and nothing changes.
        /// </summary>
        private void selectItemDown(object sender, EventArgs e)
        {

            if (checkedListBox1.SelectedItem == null)
                return;

            //選択しているアイテム--------------------------
            int downIndex = checkedListBox1.SelectedIndex + 1;
            int index2 = checkedListBox1.SelectedIndex;//フォーカスを動かさないように変数(移動前の場所)を作成
            int itemCount = checkedListBox1.Items.Count;
            string selectedItem = checkedListBox1.SelectedItem.ToString();
            bool bflag = checkedListBox1.GetItemChecked(checkedListBox1.SelectedIndex);

            // Inserting at Items.Count after a removal would be out of range, so the last item
            // stays where it is.
            if (downIndex == itemCount)
            {
                return;
            }
            checkedListBox1.Items.RemoveAt(index2);
            checkedListBox1.Items.Insert(downIndex, selectedItem);
            checkedListBox1.SetItemChecked(downIndex, bflag);

            //移動前の場所にフォーカスを戻す
            checkedListBox1.SetSelected(index2, true);

        }

        /// <summary>
        /// The text and index are handed to SelectItemE before Show. The window also gets this form
        /// through form1.
        /// </summary>
        private void selectItemEdit(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;


            int selectindex = checkedListBox1.SelectedIndex;
            string selectedItem = checkedListBox1.SelectedItem.ToString();

            var _selectItemE = new SelectItemE();
            _selectItemE.selectItemEdit(selectedItem, selectindex);
            _selectItemE.form1 = this;
            _selectItemE.Show();           

        }

        private void 選択Todoを編集ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;

            selectItemEdit(sender, e);
        }

        //-------------------------------------


        private void toolStripMenuItem1_Click(object sender, EventArgs e)
        {
            var ToDoEditformload = new TodoEdit();

            if (ToDoEditformload != null && !ToDoEditformload.IsDisposed)//オブジェクトが存在しているか(使われているかどうか)の判定
            {
                if (todoEditOpen == 0)
                {
                    ToDoEditformload.form1 = this;
                    ToDoEditformload.Show();
                    todoEditOpen = 1;
                }
            }
            else
            {
                ToDoEditformload.form1 = this;
                ToDoEditformload.Show();
            }

        }

        private void toolStripMenuItem2_Click(object sender, EventArgs e)
        {
            // This is the Edit-menu twin of selectItemDel, also without confirmation.
            if (checkedListBox1.SelectedItem == null)
                return;

            //削除するListBox項目が存在するか確認
            checkedListBox1.Items.RemoveAt(checkedListBox1.SelectedIndex);
            
        }


        private void toolStripMenuItem4_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;

            selectItemUp(sender, e);
        }

        private void toolStripMenuItem5_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;

            selectItemDown(sender, e);
        }

        private void toolStripMenuItem6_Click(object sender, EventArgs e)
        {
            if (checkedListBox1.SelectedItem == null)
                return;

            selectItemEdit(sender, e);
        }

        private void AppExitMenuItem_Click(object sender, EventArgs e)
        {
            // Close raises FormClosing, so exiting from the menu also goes through the save and
            // the Yes/No question.
            Close();
        }

        private void Form1_FormClosing(object sender, FormClosingEventArgs e)
        {
            // BodyWrite appends to textBox1, so leftover text from an earlier save would otherwise
            // be written twice.
            textBox1.Text = "";

            // The save runs before the question, so the file is written even when the answer is No
            // and the form stays open.
            BodyWrite();

            // A No answer sets e.Cancel to true and keeps the window open.
            e.Cancel = MessageBox.Show("終了しますか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No;
        }


        private void BodyWrite()
        {
            // A write error shows a message, so a failed save at closing is not passed over.
            try
            {               
                // Example: "buy milk" checked and "call" unchecked give "1,buy
                // milk\r\n0,call\r\n". read_file parses exactly this format back.
                int num = checkedListBox1.Items.Count;
                for (int i = 0; i < num; i++)
                {
                    if (checkedListBox1.GetItemChecked(i) == true)
                    {
                        textBox1.Text = textBox1.Text + "1" + "," + this.checkedListBox1.Items[i].ToString();
                        textBox1.Text = textBox1.Text + "\r\n";
                    }
                    else if (checkedListBox1.GetItemChecked(i) == false)
                    {
                        textBox1.Text = textBox1.Text + "0" + "," +this.checkedListBox1.Items[i].ToString();
                        textBox1.Text = textBox1.Text + "\r\n";
                    }
                }
                // write_file has no catch of its own, so any write failure lands in the catch
                // below.
                write_file("FormData.tdo");
            }
            catch
            {
                //ファイルの書き込みエラー
                MessageBox.Show("ファイルの書き込みエラー");
            }
        }


        /// <summary>
        /// Uses the same serialization as BodyWrite() but writes to a full path through
        /// write_file2. write_file2 catches and reports its own errors, so this catch shows
        /// nothing.
        /// </summary>
        private void BodyWrite(string outputFilename)
        {
            try
            {
                int num = checkedListBox1.Items.Count;
                for (int i = 0; i < num; i++)
                {
                    if (checkedListBox1.GetItemChecked(i) == true)
                    {
                        textBox1.Text = textBox1.Text + "1" + "," + this.checkedListBox1.Items[i].ToString();
                        textBox1.Text = textBox1.Text + "\r\n";
                    }
                    else if (checkedListBox1.GetItemChecked(i) == false)
                    {
                        textBox1.Text = textBox1.Text + "0" + "," + this.checkedListBox1.Items[i].ToString();
                        textBox1.Text = textBox1.Text + "\r\n";
                    }
                }
                write_file2(outputFilename);
            }
            catch
            {
                //ファイルの書き込みエラー
            }
        }



        /// ファイル書き込み関数
        /// //////////////////////////////////////////////////////////////
        private void write_file(string file_name)
        {
            // Callers pass only a file name; the folder is always Application.StartupPath. The
            // false argument makes the writer overwrite, not append.
            string filePath = Application.StartupPath + "\\" + file_name;
            // read_file uses the same encoding, so the two must change together or non-ASCII items
            // will not round-trip.
            System.IO.StreamWriter sw = new System.IO.StreamWriter(filePath, false, System.Text.Encoding.GetEncoding("Shift_JIS"));
            sw.Write(textBox1.Text);
            sw.Close();
        }


        /// 保存
        /// /////////////////////////////////////////////////////////
        private void write_file2(string file_name)
        {
            try
            {
                // file_name is used as given, which is the full path chosen in the save dialog.
                System.IO.StreamWriter sw = new System.IO.StreamWriter(file_name, false, System.Text.Encoding.GetEncoding("Shift_JIS"));
                sw.Write(textBox1.Text);
                sw.Close();
            }
            catch
            {
                //ファイルの書き込みエラー
                MessageBox.Show("ファイルの書き込みエラー");
            }
        }

        //保存
        private void button1_Click(object sender, EventArgs e)
        {
            // Clears the buffer and saves to FormData.tdo, the same as closing but without the
            // question. The button is hidden in InitializeComponent.
            textBox1.Text = "";
            BodyWrite();
        }

        //ファイル読み込み処理
        /// //////////////////////////////////////////////////////
        private void read_file(string file_name)
        {
            try
            {
                // The list is cleared before the existence check, so a missing file leaves the
                // list empty rather than unchanged.
                checkedListBox1.Items.Clear();
                //ファイル存在チェック
                if (!System.IO.File.Exists(file_name))
                {
                    return;//存在しないなら終了
                }

                // Any exception goes to the empty catch below, leaving whatever lines were added
                // before the failure.
                System.IO.StreamReader sr = new System.IO.StreamReader(file_name, System.Text.Encoding.GetEncoding("Shift_JIS"));
                string stBuffer;
                //読込
                while ((stBuffer = sr.ReadLine()) != null)
                {
                    // The split stops at the first comma, so the item text may hold commas: "1,buy
                    // milk, eggs" gives flag "1" and text "buy milk, eggs". A flag other than "0"
                    // or "1" skips the line, and so does a line without a comma, which has no
                    // text.
                    string[] stbf = stBuffer.Split(new char[] { ',' }, 2);
                    if (stbf.Length < 2)
                    {
                        continue;
                    }
                    if (stbf[0] == "0")
                    {
                        checkedListBox1.Items.Add(stbf[1], false);
                    }
                    else if (stbf[0] == "1")
                    {
                        checkedListBox1.Items.Add(stbf[1], true);
                        
                    }


                }
                sr.Close();
            }
            catch
            {
            }

        }





        //内容の適用
        private void button2_Click(object sender, EventArgs e)
        {

            // Rebuilds the list from textBox1 in the same "flag,text" format. Removing "\r" lets
            // both CRLF and bare LF line endings split into lines.
            checkedListBox1.Items.Clear();
                string Body_data = textBox1.Text;
                String Edit_data = Body_data.Replace("\r", "");
                string[] buffers = Edit_data.Split('\n');
                String buffer;
                //読込
                for (int i = 0, num = buffers.Length; i < num; i++)
                {
                    buffer = buffers[i];
                    string[] stbf = buffer.Split(new char[] { ',' }, 2);
                    // A blank line or one without a comma has no text and is skipped.
                    if (stbf.Length < 2)
                    {
                        continue;
                    }
                    if (stbf[0] == "0")
                    {
                        checkedListBox1.Items.Add(stbf[1], false);
                    }
                    else
                    {
                        checkedListBox1.Items.Add(stbf[1], true);
                    }
                }
            
        }

        private void checkedListBox1_KeyDown_1(object sender, KeyEventArgs e)
        {
            //エンター処理
            if (e.KeyCode == Keys.Enter)
            {

                // The KeyEventArgs is passed on as plain EventArgs; the handler does not read its
                // arguments.
                追加ToolStripMenuItem_Click(sender, e);

            }
            //選択ToDoを上に

            else if (e.Control && e.KeyCode == Keys.Up)
            {
                selectItemUp(sender, e);
            }

            //選択ToDoを下に
            else if (e.Control && e.KeyCode == Keys.Down)
            {
                selectItemDown(sender, e);
            }

            //選択项目を削除
            else if (e.Control && e.KeyCode == Keys.Back)
            {
                if (checkedListBox1.SelectedItem != null)
                {
                    if (MessageBox.Show("削除しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        selectItemDel(sender, e);
                    }
                }
            }

            //選択项目を削除
            else if (e.Control && e.KeyCode == Keys.Delete)
            {
                if (checkedListBox1.SelectedItem != null)
                {
                    if (MessageBox.Show("削除しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        selectItemDel(sender, e);
                    }
                }
            }

            //Todo編集
            else if (e.Control && e.KeyCode == Keys.E)
            {
                // selectItemEdit checks for a selection itself, so no guard is needed here.
                selectItemEdit(sender, e);
            }
            else if (e.Control && e.KeyCode == Keys.T)
            {
                追加ToolStripMenuItem_Click(sender, e);
            }
        }

        private void MenuCheck_CheckedChanged(object sender, EventArgs e)
        {
            // MenuCheck has CheckOnClick set, so each click toggles it and TopMost follows the new
            // state.
            if (MenuCheck.Checked)
            {
                TopMost = true;
            }
            else
            {
                TopMost = false;
            }
        }

        private void チェックしたTodoを表示するToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var _CheckItemsShow = new CheckItemsShow();

            // With no checked item, only an error message is shown and the window created above is
            // never displayed.
            if (checkedListBox1.CheckedItems.Count != 0)
            {
                if (_CheckItemsShow != null && !_CheckItemsShow.IsDisposed)//オブジェクトが存在しているか(使われているかどうか)の判定
                {
                    // As with todoEditOpen, the window opens only while checkItemsShowOpen is 0, and
                    // checkItemsShowOpen is set to 1
                    // after it opens.
                    if (checkItemsShowOpen == 0)
                    {
                        _CheckItemsShow.form1 = this;
                        _CheckItemsShow.Show();
                        checkItemsShowOpen = 1;
                    }
                }
                else
                {
                    _CheckItemsShow.form1 = this;
                    _CheckItemsShow.Show();
                }
            }
            else
            {
                MessageBox.Show("チェックボックスの項目にチェックが入っていません。", "エラー");
            }



        }

        private void チェックしたToDoを表示ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The context-menu item reuses this handler, so both entry points share the
            // checkItemsShowOpen gate.
            チェックしたTodoを表示するToolStripMenuItem_Click(sender, e);
        }

        private void バージョン情報ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            MessageBox.Show("ToDo Ver 1.001\n山田太郎", "バージョン情報");
        }




        private void 保存SToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // BodyWrite(string) appends, so the buffer is emptied before building the output.
            textBox1.Text = "";

            // Setting FileName to null drops the previous choice; the dialog opens in the user's
            // documents folder.
            saveFileDialog1.FileName = null;
            saveFileDialog1.Filter = "*.tdo|*.tdo|すべてのファイル(*.*)|*.*";
            saveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                string outputFilename = saveFileDialog1.FileName;
                BodyWrite(outputFilename);
                MessageBox.Show("保存しました。", "保存完了", MessageBoxButtons.OK);
            }

        }

        private void 開くOToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Fileopen();

        }

        private void Fileopen()
        {
            // Yes replaces the list with the chosen file through read_file. Cancelling the dialog
            // leaves the list as it is. No saves the current list to FormData.tdo and opens
            // nothing.
            if (MessageBox.Show("現在表示されている内容が消去されますが、ファイルを開きますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                openFileDialog1.FileName = null;
                openFileDialog1.Filter = "*.tdo|*.tdo|すべてのファイル(*.*)|*.*";
                openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

                if (openFileDialog1.ShowDialog() == DialogResult.OK)//“OK”ボタンがクリックされたなら
                {

                    read_file(openFileDialog1.FileName);

                }
            }
            else
            {
                // The buffer is cleared before BodyWrite for the same reason as in
                // Form1_FormClosing.
                textBox1.Text = "";
                BodyWrite();
                return;
            }
        }
    }
}
