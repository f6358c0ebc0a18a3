using System;
using System.Drawing;
using System.Windows.Forms;

namespace TodoList002
{
    /// <summary>
    /// ToDoの追加: the text entered is added, unchecked, to form1's list.
    /// </summary>
    public class TodoEdit : Form
    {
        public Form1 form1;
        private TextBox textBox1 = new TextBox();
        private Button addButton = new Button();

        public TodoEdit()
        {
            Text = "ToDoの追加";
            ClientSize = new Size(320, 64);
            textBox1.SetBounds(8, 8, 304, 20);
            addButton.SetBounds(232, 34, 80, 24);
            addButton.Text = "追加";
            addButton.Click += addButton_Click;
            AcceptButton = addButton;
            Controls.Add(textBox1);
            Controls.Add(addButton);
            // Form1 opens this window from its 編集 menu only while todoEditOpen is 0.
            FormClosed += (sender, e) => form1.todoEditOpen = 0;
        }

        private void addButton_Click(object sender, EventArgs e)
        {
            form1.checkedListBox1.Items.Add(textBox1.Text, false);
            Close();
        }
    }
}
