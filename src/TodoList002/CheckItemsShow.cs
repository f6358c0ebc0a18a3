using System;
using System.Windows.Forms;

namespace TodoList002
{
    /// <summary>
    /// チェックしたTodoを表示: lists form1's checked items.
    /// </summary>
    public class CheckItemsShow : Form
    {
        public Form1 form1;
        private ListBox listBox1 = new ListBox();

        public CheckItemsShow()
        {
            Text = "チェックしたToDo";
            listBox1.Dock = DockStyle.Fill;
            Controls.Add(listBox1);
            Load += (sender, e) =>
            {
                foreach (object item in form1.checkedListBox1.CheckedItems)
                {
                    listBox1.Items.Add(item);
                }
            };
            // Form1 opens this window only while checkItemsShowOpen is 0.
            FormClosed += (sender, e) => form1.checkItemsShowOpen = 0;
        }
    }
}
