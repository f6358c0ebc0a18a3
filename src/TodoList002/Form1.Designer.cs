using System.Drawing;
using System.Windows.Forms;

namespace TodoList002
{
    partial class Form1
    {
        /// <summary>
        ///  必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナーのサポートに必要なメソッドです。このメソッドの内容を
        ///  コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            contextMenuStrip1 = new ContextMenuStrip(components);
            追加ToolStripMenuItem = new ToolStripMenuItem();
            選択Todoを編集ToolStripMenuItem = new ToolStripMenuItem();
            選択Todoを削除ToolStripMenuItem = new ToolStripMenuItem();
            タブ追加ToolStripMenuItem = new ToolStripMenuItem();
            toolStripSeparator1 = new ToolStripSeparator();
            選択Todoを上にToolStripMenuItem = new ToolStripMenuItem();
            選択Todoを下にToolStripMenuItem = new ToolStripMenuItem();
            toolStripSeparator2 = new ToolStripSeparator();
            チェックしたToDoを表示ToolStripMenuItem = new ToolStripMenuItem();
            MyChecklist = new CheckedListBox();
            menuStrip1 = new MenuStrip();
            ファイルFToolStripMenuItem = new ToolStripMenuItem();
            開くOToolStripMenuItem = new ToolStripMenuItem();
            保存SToolStripMenuItem = new ToolStripMenuItem();
            toolStripSeparator4 = new ToolStripSeparator();
            AppExitMenuItem = new ToolStripMenuItem();
            編集EToolStripMenuItem = new ToolStripMenuItem();
            toolStripMenuItem1 = new ToolStripMenuItem();
            toolStripMenuItem6 = new ToolStripMenuItem();
            toolStripMenuItem2 = new ToolStripMenuItem();
            toolStripMenuItem3 = new ToolStripMenuItem();
            toolStripSeparator3 = new ToolStripSeparator();
            toolStripMenuItem4 = new ToolStripMenuItem();
            toolStripMenuItem5 = new ToolStripMenuItem();
            設定SToolStripMenuItem = new ToolStripMenuItem();
            表示VToolStripMenuItem = new ToolStripMenuItem();
            MenuCheck = new ToolStripMenuItem();
            チェックしたTodoを表示するToolStripMenuItem = new ToolStripMenuItem();
            ヘルプHToolStripMenuItem = new ToolStripMenuItem();
            バージョン情報ToolStripMenuItem = new ToolStripMenuItem();
            ヘルプを読むHToolStripMenuItem = new ToolStripMenuItem();
            button1 = new Button();
            button2 = new Button();
            textBox1 = new TextBox();
            tableLayoutPanel1 = new TableLayoutPanel();
            checkedListBox1 = new CheckedListBox();
            openFileDialog1 = new OpenFileDialog();
            saveFileDialog1 = new SaveFileDialog();
            contextMenuStrip1.SuspendLayout();
            menuStrip1.SuspendLayout();
            tableLayoutPanel1.SuspendLayout();
            SuspendLayout();
            // 
            // contextMenuStrip1
            // 
            contextMenuStrip1.Items.AddRange(new ToolStripItem[] {
            追加ToolStripMenuItem,
            選択Todoを編集ToolStripMenuItem,
            選択Todoを削除ToolStripMenuItem,
            タブ追加ToolStripMenuItem,
            toolStripSeparator1,
            選択Todoを上にToolStripMenuItem,
            選択Todoを下にToolStripMenuItem,
            toolStripSeparator2,
            チェックしたToDoを表示ToolStripMenuItem});
            contextMenuStrip1.Name = "contextMenuStrip1";
            contextMenuStrip1.Size = new Size(180, 170);
            // 
            // 追加ToolStripMenuItem
            // 
            追加ToolStripMenuItem.Name = "追加ToolStripMenuItem";
            追加ToolStripMenuItem.Size = new Size(179, 22);
            追加ToolStripMenuItem.Text = "追加";
            追加ToolStripMenuItem.Click += 追加ToolStripMenuItem_Click;
            // 
            // 選択Todoを編集ToolStripMenuItem
            // 
            選択Todoを編集ToolStripMenuItem.Name = "選択Todoを編集ToolStripMenuItem";
            選択Todoを編集ToolStripMenuItem.Size = new Size(179, 22);
            選択Todoを編集ToolStripMenuItem.Text = "選択Todoを編集";
            選択Todoを編集ToolStripMenuItem.Click += 選択Todoを編集ToolStripMenuItem_Click;
            // 
            // 選択Todoを削除ToolStripMenuItem
            // 
            選択Todoを削除ToolStripMenuItem.Name = "選択Todoを削除ToolStripMenuItem";
            選択Todoを削除ToolStripMenuItem.Size = new Size(179, 22);
            選択Todoを削除ToolStripMenuItem.Text = "選択Todoを削除";
            選択Todoを削除ToolStripMenuItem.Click += 選択Todoを削除ToolStripMenuItem_Click;
            // 
            // タブ追加ToolStripMenuItem
            // 
            タブ追加ToolStripMenuItem.Name = "タブ追加ToolStripMenuItem";
            タブ追加ToolStripMenuItem.Size = new Size(179, 22);
            タブ追加ToolStripMenuItem.Text = "タブ追加";
            タブ追加ToolStripMenuItem.Visible = false;
            タブ追加ToolStripMenuItem.Click += タブ追加ToolStripMenuItem_Click;
            // 
            // toolStripSeparator1
            // 
            toolStripSeparator1.Name = "toolStripSeparator1";
            toolStripSeparator1.Size = new Size(176, 6);
            // 
            // 選択Todoを上にToolStripMenuItem
            // 
            選択Todoを上にToolStripMenuItem.Name = "選択Todoを上にToolStripMenuItem";
            選択Todoを上にToolStripMenuItem.Size = new Size(179, 22);
            選択Todoを上にToolStripMenuItem.Text = "選択Todoを上に";
            選択Todoを上にToolStripMenuItem.Click += 選択Todoを上にToolStripMenuItem_Click;
            // 
            // 選択Todoを下にToolStripMenuItem
            // 
            選択Todoを下にToolStripMenuItem.Name = "選択Todoを下にToolStripMenuItem";
            選択Todoを下にToolStripMenuItem.Size = new Size(179, 22);
            選択Todoを下にToolStripMenuItem.Text = "選択Todoを下に";
            選択Todoを下にToolStripMenuItem.Click += 選択Todoを下にToolStripMenuItem_Click;
            // 
            // toolStripSeparator2
            // 
            toolStripSeparator2.Name = "toolStripSeparator2";
            toolStripSeparator2.Size = new Size(176, 6);
            // 
            // チェックしたToDoを表示ToolStripMenuItem
            // 
            チェックしたToDoを表示ToolStripMenuItem.Name = "チェックしたToDoを表示ToolStripMenuItem";
            チェックしたToDoを表示ToolStripMenuItem.Size = new Size(179, 22);
            チェックしたToDoを表示ToolStripMenuItem.Text = "チェックしたToDoを表示";
            チェックしたToDoを表示ToolStripMenuItem.Click += チェックしたToDoを表示ToolStripMenuItem_Click;
            // 
            // MyChecklist
            // 
            MyChecklist.Location = new Point(0, 0);
            MyChecklist.Name = "MyChecklist";
            MyChecklist.Size = new Size(120, 88);
            MyChecklist.TabIndex = 0;
            // 
            // menuStrip1
            // 
            menuStrip1.Items.AddRange(new ToolStripItem[] {
            ファイルFToolStripMenuItem,
            編集EToolStripMenuItem,
            設定SToolStripMenuItem,
            表示VToolStripMenuItem,
            ヘルプHToolStripMenuItem});
            menuStrip1.Location = new Point(0, 0);
            menuStrip1.Name = "menuStrip1";
            menuStrip1.Size = new Size(400, 24);
            menuStrip1.TabIndex = 2;
            menuStrip1.Text = "menuStrip1";
            // 
            // ファイルFToolStripMenuItem
            // 
            ファイルFToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            開くOToolStripMenuItem,
            保存SToolStripMenuItem,
            toolStripSeparator4,
            AppExitMenuItem});
            ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem";
            ファイルFToolStripMenuItem.Size = new Size(66, 20);
            ファイルFToolStripMenuItem.Text = "ファイル(&F)";
            // 
            // 開くOToolStripMenuItem
            // 
            開くOToolStripMenuItem.Name = "開くOToolStripMenuItem";
            開くOToolStripMenuItem.ShortcutKeys = ((Keys)((Keys.Control | Keys.O)));
            開くOToolStripMenuItem.Size = new Size(146, 22);
            開くOToolStripMenuItem.Text = "開く(&O)";
            開くOToolStripMenuItem.Click += 開くOToolStripMenuItem_Click;
            // 
            // 保存SToolStripMenuItem
            // 
            保存SToolStripMenuItem.Name = "保存SToolStripMenuItem";
            保存SToolStripMenuItem.ShortcutKeys = ((Keys)((Keys.Control | Keys.S)));
            保存SToolStripMenuItem.Size = new Size(146, 22);
            保存SToolStripMenuItem.Text = "保存(&S)";
            保存SToolStripMenuItem.Click += 保存SToolStripMenuItem_Click;
            // 
            // toolStripSeparator4
            // 
            toolStripSeparator4.Name = "toolStripSeparator4";
            toolStripSeparator4.Size = new Size(143, 6);
            // 
            // AppExitMenuItem
            // 
            AppExitMenuItem.Name = "AppExitMenuItem";
            AppExitMenuItem.Size = new Size(146, 22);
            AppExitMenuItem.Text = "終了(&X)";
            AppExitMenuItem.Click += AppExitMenuItem_Click;
            // 
            // 編集EToolStripMenuItem
            // 
            編集EToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            toolStripMenuItem1,
            toolStripMenuItem6,
            toolStripMenuItem2,
            toolStripMenuItem3,
            toolStripSeparator3,
            toolStripMenuItem4,
            toolStripMenuItem5});
            編集EToolStripMenuItem.Name = "編集EToolStripMenuItem";
            編集EToolStripMenuItem.Size = new Size(56, 20);
            編集EToolStripMenuItem.Text = "編集(&E)";
            // 
            // toolStripMenuItem1
            // 
            toolStripMenuItem1.Name = "toolStripMenuItem1";
            toolStripMenuItem1.Size = new Size(152, 22);
            toolStripMenuItem1.Text = "追加";
            toolStripMenuItem1.Click += toolStripMenuItem1_Click;
            // 
            // toolStripMenuItem6
            // 
            toolStripMenuItem6.Name = "toolStripMenuItem6";
            toolStripMenuItem6.Size = new Size(152, 22);
            toolStripMenuItem6.Text = "選択Todoを編集";
            toolStripMenuItem6.Click += toolStripMenuItem6_Click;
            // 
            // toolStripMenuItem2
            // 
            toolStripMenuItem2.Name = "toolStripMenuItem2";
            toolStripMenuItem2.Size = new Size(152, 22);
            toolStripMenuItem2.Text = "選択Todoを削除";
            toolStripMenuItem2.Click += toolStripMenuItem2_Click;
            // 
            // toolStripMenuItem3
            // 
            toolStripMenuItem3.Name = "toolStripMenuItem3";
            toolStripMenuItem3.Size = new Size(152, 22);
            toolStripMenuItem3.Text = "タブ追加";
            toolStripMenuItem3.Visible = false;
            // 
            // toolStripSeparator3
            // 
            toolStripSeparator3.Name = "toolStripSeparator3";
            toolStripSeparator3.Size = new Size(149, 6);
            // 
            // toolStripMenuItem4
            // 
            toolStripMenuItem4.Name = "toolStripMenuItem4";
            toolStripMenuItem4.Size = new Size(152, 22);
            toolStripMenuItem4.Text = "選択Todoを上に";
            toolStripMenuItem4.Click += toolStripMenuItem4_Click;
            // 
            // toolStripMenuItem5
            // 
            toolStripMenuItem5.Name = "toolStripMenuItem5";
            toolStripMenuItem5.Size = new Size(152, 22);
            toolStripMenuItem5.Text = "選択Todoを下に";
            toolStripMenuItem5.Click += toolStripMenuItem5_Click;
            // 
            // 設定SToolStripMenuItem
            // 
            設定SToolStripMenuItem.Enabled = false;
            設定SToolStripMenuItem.Name = "設定SToolStripMenuItem";
            設定SToolStripMenuItem.ShowShortcutKeys = false;
            設定SToolStripMenuItem.Size = new Size(56, 20);
            設定SToolStripMenuItem.Text = "設定(&S)";
            設定SToolStripMenuItem.Visible = false;
            // 
            // 表示VToolStripMenuItem
            // 
            表示VToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            MenuCheck,
            チェックしたTodoを表示するToolStripMenuItem});
            表示VToolStripMenuItem.Name = "表示VToolStripMenuItem";
            表示VToolStripMenuItem.Size = new Size(57, 20);
            表示VToolStripMenuItem.Text = "表示(&V)";
            // 
            // MenuCheck
            // 
            MenuCheck.CheckOnClick = true;
            MenuCheck.Name = "MenuCheck";
            MenuCheck.Size = new Size(196, 22);
            MenuCheck.Text = "常に手前に表示をする";
            MenuCheck.CheckedChanged += MenuCheck_CheckedChanged;
            // 
            // チェックしたTodoを表示するToolStripMenuItem
            // 
            チェックしたTodoを表示するToolStripMenuItem.Name = "チェックしたTodoを表示するToolStripMenuItem";
            チェックしたTodoを表示するToolStripMenuItem.Size = new Size(196, 22);
            チェックしたTodoを表示するToolStripMenuItem.Text = "チェックしたTodoを表示する";
            チェックしたTodoを表示するToolStripMenuItem.Click += チェックしたTodoを表示するToolStripMenuItem_Click;
            // 
            // ヘルプHToolStripMenuItem
            // 
            ヘルプHToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            バージョン情報ToolStripMenuItem,
            ヘルプを読むHToolStripMenuItem});
            ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem";
            ヘルプHToolStripMenuItem.Size = new Size(62, 20);
            ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)";
            // 
            // バージョン情報ToolStripMenuItem
            // 
            バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem";
            バージョン情報ToolStripMenuItem.Size = new Size(139, 22);
            バージョン情報ToolStripMenuItem.Text = "バージョン情報";
            バージョン情報ToolStripMenuItem.Click += バージョン情報ToolStripMenuItem_Click;
            // 
            // ヘルプを読むHToolStripMenuItem
            // 
            ヘルプを読むHToolStripMenuItem.Name = "ヘルプを読むHToolStripMenuItem";
            ヘルプを読むHToolStripMenuItem.Size = new Size(139, 22);
            ヘルプを読むHToolStripMenuItem.Text = "ヘルプを読む";
            ヘルプを読むHToolStripMenuItem.Visible = false;
            // 
            // button1
            // 
            button1.Location = new Point(177, 42);
            button1.Name = "button1";
            button1.Size = new Size(75, 23);
            button1.TabIndex = 4;
            button1.Text = "button1";
            button1.UseVisualStyleBackColor = true;
            button1.Visible = false;
            button1.Click += button1_Click;
            // 
            // button2
            // 
            button2.Location = new Point(272, 42);
            button2.Name = "button2";
            button2.Size = new Size(75, 23);
            button2.TabIndex = 5;
            button2.Text = "button2";
            button2.UseVisualStyleBackColor = true;
            button2.Visible = false;
            button2.Click += button2_Click;
            // 
            // textBox1
            // 
            textBox1.Location = new Point(59, 118);
            textBox1.Multiline = true;
            textBox1.Name = "textBox1";
            textBox1.Size = new Size(255, 74);
            textBox1.TabIndex = 3;
            textBox1.Visible = false;
            // 
            // tableLayoutPanel1
            // 
            tableLayoutPanel1.ColumnCount = 1;
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50F));
            tableLayoutPanel1.Controls.Add(checkedListBox1, 0, 0);
            tableLayoutPanel1.Dock = DockStyle.Fill;
            tableLayoutPanel1.Location = new Point(0, 24);
            tableLayoutPanel1.Margin = new Padding(0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            tableLayoutPanel1.RowCount = 1;
            tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 50F));
            tableLayoutPanel1.Size = new Size(400, 243);
            tableLayoutPanel1.TabIndex = 6;
            // 
            // checkedListBox1
            // 
            checkedListBox1.ContextMenuStrip = contextMenuStrip1;
            checkedListBox1.Dock = DockStyle.Fill;
            checkedListBox1.FormattingEnabled = true;
            checkedListBox1.Location = new Point(0, 0);
            checkedListBox1.Margin = new Padding(0);
            checkedListBox1.Name = "checkedListBox1";
            checkedListBox1.ScrollAlwaysVisible = true;
            checkedListBox1.Size = new Size(400, 238);
            checkedListBox1.TabIndex = 2;
            checkedListBox1.KeyDown += checkedListBox1_KeyDown_1;
            // 
            // openFileDialog1
            // 
            openFileDialog1.DefaultExt = "tdo";
            openFileDialog1.FileName = "openFileDialog1";
            // 
            // Form1
            // 
            AutoScaleDimensions = new SizeF(9F, 16F);
            AutoScaleMode = AutoScaleMode.Font;
            AutoScroll = true;
            AutoSize = true;
            ClientSize = new Size(400, 267);
            Controls.Add(button1);
            Controls.Add(button2);
            Controls.Add(tableLayoutPanel1);
            Controls.Add(textBox1);
            Controls.Add(menuStrip1);
            Font = new Font("MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, 128);
            MainMenuStrip = menuStrip1;
            Margin = new Padding(4);
            Name = "Form1";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "ToDo";
            FormClosing += Form1_FormClosing;
            Load += Form1_Load;
            contextMenuStrip1.ResumeLayout(false);
            menuStrip1.ResumeLayout(false);
            menuStrip1.PerformLayout();
            tableLayoutPanel1.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();

        }

        #endregion

        private ToolStripMenuItem 追加ToolStripMenuItem;

        private ToolStripMenuItem 選択Todoを削除ToolStripMenuItem;

        private ToolStripMenuItem タブ追加ToolStripMenuItem;

        public ContextMenuStrip contextMenuStrip1;

        private ToolStripMenuItem 選択Todoを編集ToolStripMenuItem;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem ファイルFToolStripMenuItem;
        private ToolStripMenuItem AppExitMenuItem;
        private ToolStripMenuItem 編集EToolStripMenuItem;
        private ToolStripMenuItem toolStripMenuItem2;
        private ToolStripMenuItem toolStripMenuItem3;
        private ToolStripMenuItem toolStripMenuItem4;
        private ToolStripMenuItem toolStripMenuItem5;
        private ToolStripMenuItem toolStripMenuItem6;
        private ToolStripMenuItem toolStripMenuItem1;
        private Button button1;
        private TextBox textBox1;
        public CheckedListBox checkedListBox1;
        private Button button2;
        private ToolStripMenuItem 表示VToolStripMenuItem;
        public ToolStripMenuItem MenuCheck;
        private ToolStripMenuItem ヘルプHToolStripMenuItem;
        private ToolStripMenuItem バージョン情報ToolStripMenuItem;
        private ToolStripMenuItem ヘルプを読むHToolStripMenuItem;
        private ToolStripMenuItem チェックしたTodoを表示するToolStripMenuItem;
        private TableLayoutPanel tableLayoutPanel1;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem チェックしたToDoを表示ToolStripMenuItem;
        private ToolStripMenuItem 保存SToolStripMenuItem;
        private ToolStripMenuItem 開くOToolStripMenuItem;
        private ToolStripMenuItem 選択Todoを上にToolStripMenuItem;
        private ToolStripMenuItem 選択Todoを下にToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator4;
        private ToolStripSeparator toolStripSeparator3;
        private OpenFileDialog openFileDialog1;
        private SaveFileDialog saveFileDialog1;
        private ToolStripMenuItem 設定SToolStripMenuItem;
        public int checkItemsShowOpen;
        public int todoEditOpen;
        private CheckedListBox MyChecklist;
    }
}
