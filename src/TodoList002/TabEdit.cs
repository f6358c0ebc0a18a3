using System.Windows.Forms;

namespace TodoList002
{
    /// <summary>
    /// The window of the hidden タブ追加 menu item.
    /// </summary>
    public class TabEdit : Form
    {
        public Form1 form1;
    }
}
