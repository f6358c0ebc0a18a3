/*
 * Edits one entry of form1's checked list box. The opener passes the entry's text and position to
 * selectItemEdit. The save button then writes the box's text back at that position and closes the
 * window.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TodoList002
{
    /// <summary>
    /// 選択Todoを編集: saving replaces the item at the index given, keeping its check mark.
    /// </summary>
    public class SelectItemE : Form
    {
        public Form1 form1;
        private int index;
        private TextBox textBox1 = new TextBox();
        private Button saveButton = new Button();

        public SelectItemE()
        {
            Text = "ToDoの編集";
            ClientSize = new Size(320, 64);
            textBox1.SetBounds(8, 8, 304, 20);
            saveButton.SetBounds(232, 34, 80, 24);
            saveButton.Text = "保存";
            saveButton.Click += saveButton_Click;
            AcceptButton = saveButton;
            Controls.Add(textBox1);
            Controls.Add(saveButton);
        }

        /// <summary>
        /// Must run before the window is saved, and index must still address an entry of form1's
        /// list at that time.
        /// </summary>
        public void selectItemEdit(string text, int index)
        {
            textBox1.Text = text;
            this.index = index;
        }

        private void saveButton_Click(object sender, EventArgs e)
        {
            CheckedListBox list = form1.checkedListBox1;
            // Read before the replacement so that the same state can be applied to the new entry
            // afterwards.
            bool check = list.GetItemChecked(index);
            list.Items[index] = textBox1.Text;
            list.SetItemChecked(index, check);
            Close();
        }
    }
}
