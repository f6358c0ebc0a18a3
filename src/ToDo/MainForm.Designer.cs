using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Todo
{
/// <summary>
/// デザイナの編集箇所はここにコーディングしないでください。(他ファイル含む一連の)デザイナ処理でコードを変更するので、
/// きっと希望通りにならない原因となってしまいます。
/// </summary>
partial class MainForm : System.Windows.Forms.Form
{
	/// <summary>
	/// 使用中のリソースをすべてクリーンアップします。
	/// </summary>
	/// <param name="disposing"></param>
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null) {
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
	/// コード エディタで変更しないでください。
	/// </summary>
	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
		this.timer = new System.Windows.Forms.Timer(this.components);
		this.contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
		this.editMenuItem = new System.Windows.Forms.ToolStripMenuItem();
		this.stopMenuItem = new System.Windows.Forms.ToolStripMenuItem();
		this.settingMenuItem = new System.Windows.Forms.ToolStripMenuItem();
		this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
		this.closeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
		this.stopTimer = new System.Windows.Forms.Timer(this.components);
		this.contextMenuStrip.SuspendLayout();
		this.SuspendLayout();

		timer.Interval = 5;
		timer.Tick += new System.EventHandler(this.timer_Tick);

		contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
		this.editMenuItem,
		this.stopMenuItem,
		this.settingMenuItem,
		this.toolStripSeparator1,
		this.closeMenuItem});
		
		contextMenuStrip.Name = "contextMenuStrip";
		contextMenuStrip.Size = new System.Drawing.Size(153, 120);
		contextMenuStrip.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStrip_Opening);

		editMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("editMenuItem.Image")));
		editMenuItem.Name = "editMenuItem";
		editMenuItem.Size = new System.Drawing.Size(152, 22);
		editMenuItem.Text = "ToDo一覧";
		editMenuItem.Click += new System.EventHandler(this.editMenuItem_Click);

		stopMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("stopMenuItem.Image")));
		stopMenuItem.Name = "stopMenuItem";
		stopMenuItem.Size = new System.Drawing.Size(152, 22);
		stopMenuItem.Text = "一時停止";
		stopMenuItem.Click += new System.EventHandler(this.stopMenuItem_Click);

		settingMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("settingMenuItem.Image")));
		settingMenuItem.Name = "settingMenuItem";
		settingMenuItem.Size = new System.Drawing.Size(152, 22);
		settingMenuItem.Text = "設定";
		settingMenuItem.Click += new System.EventHandler(this.settingMenuItem_Click);
		
		toolStripSeparator1.Name = "toolStripSeparator1";
		toolStripSeparator1.Size = new System.Drawing.Size(149, 6);
		
		closeMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("closeMenuItem.Image")));
		closeMenuItem.Name = "closeMenuItem";
		closeMenuItem.Size = new System.Drawing.Size(152, 22);
		closeMenuItem.Text = "終了";
		closeMenuItem.Click += new System.EventHandler(this.closeMenuItem_Click);

		stopTimer.Interval = 10;
		stopTimer.Tick += new System.EventHandler(this.stopTimer_Tick);
		
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.BackColor = System.Drawing.Color.White;
		this.ClientSize = new System.Drawing.Size(1066, 115);
		this.ControlBox = false;
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "MainForm";
		this.ShowIcon = false;
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
		this.Text = "MainForm";
		this.TopMost = true;
		this.TransparencyKey = System.Drawing.Color.White;
		this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MainForm_FormClosed);
		this.Load += new System.EventHandler(this.MainForm_Load);
		this.Shown += new System.EventHandler(this.MainForm_Shown);
		this.Paint += new System.Windows.Forms.PaintEventHandler(this.MainForm_Paint);
		this.contextMenuStrip.ResumeLayout(false);
		this.ResumeLayout(false);

	}
}
}
