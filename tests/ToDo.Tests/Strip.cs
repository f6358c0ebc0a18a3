using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Todo;

namespace ToDo.Tests
{
    /// <summary>
    /// Writes TodoList.xml beside the program (settings and the todos given), then shows the
    /// strip as the program does: Todo.MainForm loads the file in its Load handler.
    /// </summary>
    public sealed class Strip : IDisposable
    {
        public static readonly string DataFile = Path.Combine(Application.StartupPath, "TodoList.xml");
        public readonly MainForm Form;

        public Strip(int position, params TODOREC[] todos)
        {
            // The file is written before the form is created, because the form reads it only when
            // it loads.
            WriteData(position, todos);
            Form = new MainForm();
            Form.Show();
            Pump();
        }

        public static void WriteData(int position, params TODOREC[] todos)
        {
            // The tests expect these fixed values back: the title and separator appear in the
            // scrolling text, and ShortTime 10 and LongTime 60 show up as stopTimer intervals of
            // 10 000 ms and 3 600 000 ms.
            TodoData.TitleName = "予定";
            TodoData.DefaultColor = Color.Red;
            TodoData.Separater = "・";
            TodoData.Position = position;
            TodoData.Speed = 9;
            TodoData.ShortTime = 10;
            TodoData.LongTime = 60;
            TodoData.TodoRecList = new List<TODOREC>(todos);
            TodoData.Save();
        }

        public static TODOREC Todo(string note, DateTime todoDate, int notice = -1, int state = 0)
        {
            // The tests pass notice as a number of days, and state 2 for a note that is not
            // expected to scroll.
            return new TODOREC { rgstDate = DateTime.Today, todoDate = todoDate, todoNote = note, notice = notice, state = state, useDefault = true, charColor = Color.Red };
        }

        public T Field<T>(string name)
        {
            return Modal.Field<T>(Form, name);
        }

        public ToolStripMenuItem MenuItem(string name)
        {
            return Field<ToolStripMenuItem>(name);
        }

        /// <summary>Opens the menu (as a right click does) and clicks one of its items.</summary>
        public void Choose(string item)
        {
            // The menu is shown first, as a right click would show it, so its items are on screen
            // when one is clicked.
            Field<ContextMenuStrip>("contextMenuStrip").Show(0, 0);
            Pump();
            MenuItem(item).PerformClick();
            Field<ContextMenuStrip>("contextMenuStrip").Close();
            Pump();
        }

        public static void Pump()
        {
            // Five passes let messages posted by the handlers of earlier messages run as well.
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }

        public void Dispose()
        {
            // Close is skipped when the close menu item has already disposed the form.
            if (!Form.IsDisposed) Form.Close();
            Pump();
        }
    }
}
