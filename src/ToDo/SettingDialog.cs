using System;
using System.Windows.Forms;
using System.Drawing;

namespace Todo {
	/// <summary>
	/// 設定ダイアログです。
	/// </summary>
	public class SettingDialog : Form {
		private System.ComponentModel.IContainer components;
		private Button cancelButton;
		private Button saveButton;
		private Label titleNameLabel;
		private TextBox titleNameTextBox;
		private Label defaultColorPanel;
		private Label defaultColorLabel;
		private NumericUpDown shortTimeNumericUpDown;
		private Label shortTimeLabel;
		private NumericUpDown longTimeNumericUpDown;
		private Label longTimeLabel;
		private Label secondLabel;
		private Label minuteLabel;
		private Label separaterLabel;
		private TextBox separaterTextBox;
		private NumericUpDown speedNumericUpDown;
		private Label speedLabel;
		private Label positionLabel;
		private ComboBox positionComboBox;

		/// <summary>
		/// SettingDialogクラスの新しいインスタンスを初期化します。
		/// </summary>
		public SettingDialog() {
			// The controls are created here, so this call must come before any of the assignments
			// below.
			InitializeComponent();

			this.titleNameTextBox.Text = TodoData.TitleName;
			this.defaultColorPanel.BackColor = TodoData.DefaultColor;
			this.separaterTextBox.Text = TodoData.Separater;
			// The list holds only two items, so only 0 or 1 can be set here; any other index
			// throws ArgumentOutOfRangeException.
			this.positionComboBox.SelectedIndex = TodoData.Position;
			// NumericUpDown rejects values outside its range with ArgumentOutOfRangeException.
			// Speed must be 1 to 9, the short time at least 3, and the long time 1 to 500.
			this.speedNumericUpDown.Value = TodoData.Speed;
			this.shortTimeNumericUpDown.Value = TodoData.ShortTime;
			this.longTimeNumericUpDown.Value = TodoData.LongTime;
		}

		/// <summary>
		/// 色を選択する欄がクリックされたとき、色を指定するダイアログを開きます。
		/// </summary>
		/// <param name="sender">イベント発生元となったオブジェクト</param>
		/// <param name="e">イベント引数</param>
		private void colorPanel_Click(object sender, EventArgs e) {
			ColorDialog dlg = new ColorDialog();
			// The color is read from the clicked Label, so this handler works for any color label
			// it is attached to.
			dlg.Color = ((Label)sender).BackColor;
			if (dlg.ShowDialog() == DialogResult.OK) {
				((Label)sender).BackColor = dlg.Color;
			}
		}

		/// <summary>
		/// 保存ボタンがクリックされたとき、設定情報を保存します。
		/// </summary>
		/// <param name="sender">イベント発生元となったオブジェクト</param>
		/// <param name="e">イベント引数</param>
		private void saveButton_Click(object sender, EventArgs e) {
			//--- コントロールの値を設定情報クラスに反映する
			TodoData.TitleName = this.titleNameTextBox.Text.Trim();
			TodoData.DefaultColor = this.defaultColorPanel.BackColor;
			TodoData.Separater = this.separaterTextBox.Text.Trim();
			TodoData.Position = this.positionComboBox.SelectedIndex;
			TodoData.Speed = (int)this.speedNumericUpDown.Value;
			TodoData.ShortTime = (int)this.shortTimeNumericUpDown.Value;
			TodoData.LongTime = (int)this.longTimeNumericUpDown.Value;

			//--- 設定情報を保存する
			TodoData.Save();
		}

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースを破棄する場合は true。破棄しない場合は false。</param>
		protected override void Dispose(bool disposing) {
			if (disposing && (this.components != null)) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			this.cancelButton = new System.Windows.Forms.Button();
			this.saveButton = new System.Windows.Forms.Button();
			this.titleNameLabel = new System.Windows.Forms.Label();
			this.titleNameTextBox = new System.Windows.Forms.TextBox();
			this.defaultColorPanel = new System.Windows.Forms.Label();
			this.defaultColorLabel = new System.Windows.Forms.Label();
			this.shortTimeNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.shortTimeLabel = new System.Windows.Forms.Label();
			this.longTimeNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.longTimeLabel = new System.Windows.Forms.Label();
			this.secondLabel = new System.Windows.Forms.Label();
			this.minuteLabel = new System.Windows.Forms.Label();
			this.separaterLabel = new System.Windows.Forms.Label();
			this.separaterTextBox = new System.Windows.Forms.TextBox();
			this.speedNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.speedLabel = new System.Windows.Forms.Label();
			this.positionLabel = new System.Windows.Forms.Label();
			this.positionComboBox = new System.Windows.Forms.ComboBox();
			((System.ComponentModel.ISupportInitialize)(this.shortTimeNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.longTimeNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.speedNumericUpDown)).BeginInit();
			this.SuspendLayout();
			this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.No;
			this.cancelButton.Location = new System.Drawing.Point(234, 157);
			this.cancelButton.Margin = new System.Windows.Forms.Padding(4);
			this.cancelButton.Name = "cancelButton";
			this.cancelButton.Size = new System.Drawing.Size(81, 28);
			this.cancelButton.TabIndex = 17;
			this.cancelButton.Text = "キャンセル";
			this.cancelButton.UseVisualStyleBackColor = true;
			this.saveButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.saveButton.Location = new System.Drawing.Point(146, 157);
			this.saveButton.Margin = new System.Windows.Forms.Padding(4);
			this.saveButton.Name = "saveButton";
			this.saveButton.Size = new System.Drawing.Size(80, 28);
			this.saveButton.TabIndex = 16;
			this.saveButton.Text = "保存";
			this.saveButton.UseVisualStyleBackColor = true;
			this.saveButton.Click += new System.EventHandler(this.saveButton_Click);
			this.titleNameLabel.AutoSize = true;
			this.titleNameLabel.Location = new System.Drawing.Point(12, 15);
			this.titleNameLabel.Name = "titleNameLabel";
			this.titleNameLabel.Size = new System.Drawing.Size(51, 15);
			this.titleNameLabel.TabIndex = 0;
			this.titleNameLabel.Text = "タイトル";
			this.titleNameTextBox.Location = new System.Drawing.Point(112, 12);
			this.titleNameTextBox.Name = "titleNameTextBox";
			this.titleNameTextBox.Size = new System.Drawing.Size(333, 22);
			this.titleNameTextBox.TabIndex = 1;
			this.defaultColorPanel.BackColor = System.Drawing.Color.White;
			this.defaultColorPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.defaultColorPanel.Location = new System.Drawing.Point(112, 49);
			this.defaultColorPanel.Name = "defaultColorPanel";
			this.defaultColorPanel.Size = new System.Drawing.Size(40, 22);
			this.defaultColorPanel.TabIndex = 3;
			this.defaultColorPanel.Click += new System.EventHandler(this.colorPanel_Click);
			this.defaultColorLabel.AutoSize = true;
			this.defaultColorLabel.Location = new System.Drawing.Point(12, 50);
			this.defaultColorLabel.Name = "defaultColorLabel";
			this.defaultColorLabel.Size = new System.Drawing.Size(94, 15);
			this.defaultColorLabel.TabIndex = 2;
			this.defaultColorLabel.Text = "既定の文字色";
			this.shortTimeNumericUpDown.Location = new System.Drawing.Point(368, 83);
			this.shortTimeNumericUpDown.Minimum = new decimal(new int[] {
            3,
            0,
            0,
            0});
			this.shortTimeNumericUpDown.Name = "shortTimeNumericUpDown";
			this.shortTimeNumericUpDown.Size = new System.Drawing.Size(48, 22);
			this.shortTimeNumericUpDown.TabIndex = 11;
			this.shortTimeNumericUpDown.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
			this.shortTimeLabel.AutoSize = true;
			this.shortTimeLabel.Location = new System.Drawing.Point(203, 85);
			this.shortTimeLabel.Name = "shortTimeLabel";
			this.shortTimeLabel.Size = new System.Drawing.Size(159, 15);
			this.shortTimeLabel.TabIndex = 10;
			this.shortTimeLabel.Text = "クリック による非表示時間";
			this.longTimeNumericUpDown.Location = new System.Drawing.Point(368, 118);
			this.longTimeNumericUpDown.Maximum = new decimal(new int[] {
            500,
            0,
            0,
            0});
			this.longTimeNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.longTimeNumericUpDown.Name = "longTimeNumericUpDown";
			this.longTimeNumericUpDown.Size = new System.Drawing.Size(48, 22);
			this.longTimeNumericUpDown.TabIndex = 14;
			this.longTimeNumericUpDown.Value = new decimal(new int[] {
            500,
            0,
            0,
            0});
			this.longTimeLabel.AutoSize = true;
			this.longTimeLabel.Location = new System.Drawing.Point(203, 120);
			this.longTimeLabel.Name = "longTimeLabel";
			this.longTimeLabel.Size = new System.Drawing.Size(159, 15);
			this.longTimeLabel.TabIndex = 13;
			this.longTimeLabel.Text = "メニューによる非表示時間";
			this.secondLabel.AutoSize = true;
			this.secondLabel.Location = new System.Drawing.Point(423, 85);
			this.secondLabel.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.secondLabel.Name = "secondLabel";
			this.secondLabel.Size = new System.Drawing.Size(22, 15);
			this.secondLabel.TabIndex = 12;
			this.secondLabel.Text = "秒";
			this.minuteLabel.AutoSize = true;
			this.minuteLabel.Location = new System.Drawing.Point(423, 120);
			this.minuteLabel.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.minuteLabel.Name = "minuteLabel";
			this.minuteLabel.Size = new System.Drawing.Size(22, 15);
			this.minuteLabel.TabIndex = 15;
			this.minuteLabel.Text = "分";
			this.separaterLabel.AutoSize = true;
			this.separaterLabel.Location = new System.Drawing.Point(12, 85);
			this.separaterLabel.Name = "separaterLabel";
			this.separaterLabel.Size = new System.Drawing.Size(64, 15);
			this.separaterLabel.TabIndex = 4;
			this.separaterLabel.Text = "セパレータ";
			this.separaterTextBox.Location = new System.Drawing.Point(112, 82);
			this.separaterTextBox.Name = "separaterTextBox";
			this.separaterTextBox.Size = new System.Drawing.Size(40, 22);
			this.separaterTextBox.TabIndex = 5;
			this.speedNumericUpDown.Location = new System.Drawing.Point(368, 48);
			this.speedNumericUpDown.Maximum = new decimal(new int[] {
            9,
            0,
            0,
            0});
			this.speedNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.speedNumericUpDown.Name = "speedNumericUpDown";
			this.speedNumericUpDown.Size = new System.Drawing.Size(48, 22);
			this.speedNumericUpDown.TabIndex = 9;
			this.speedNumericUpDown.Value = new decimal(new int[] {
            9,
            0,
            0,
            0});
			this.speedLabel.AutoSize = true;
			this.speedLabel.Location = new System.Drawing.Point(254, 50);
			this.speedLabel.Name = "speedLabel";
			this.speedLabel.Size = new System.Drawing.Size(108, 15);
			this.speedLabel.TabIndex = 8;
			this.speedLabel.Text = "表示速度(1～9)";
			this.positionLabel.AutoSize = true;
			this.positionLabel.Location = new System.Drawing.Point(12, 120);
			this.positionLabel.Name = "positionLabel";
			this.positionLabel.Size = new System.Drawing.Size(67, 15);
			this.positionLabel.TabIndex = 6;
			this.positionLabel.Text = "表示位置";
			this.positionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.positionComboBox.FormattingEnabled = true;
			this.positionComboBox.Items.AddRange(new object[] {
            "上",
            "下"});
			this.positionComboBox.Location = new System.Drawing.Point(112, 117);
			this.positionComboBox.Name = "positionComboBox";
			this.positionComboBox.Size = new System.Drawing.Size(40, 23);
			this.positionComboBox.TabIndex = 7;
			this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 15F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(461, 195);
			this.Controls.Add(this.positionComboBox);
			this.Controls.Add(this.positionLabel);
			this.Controls.Add(this.speedNumericUpDown);
			this.Controls.Add(this.speedLabel);
			this.Controls.Add(this.separaterTextBox);
			this.Controls.Add(this.separaterLabel);
			this.Controls.Add(this.minuteLabel);
			this.Controls.Add(this.secondLabel);
			this.Controls.Add(this.longTimeNumericUpDown);
			this.Controls.Add(this.longTimeLabel);
			this.Controls.Add(this.shortTimeNumericUpDown);
			this.Controls.Add(this.shortTimeLabel);
			this.Controls.Add(this.defaultColorPanel);
			this.Controls.Add(this.defaultColorLabel);
			this.Controls.Add(this.titleNameTextBox);
			this.Controls.Add(this.titleNameLabel);
			this.Controls.Add(this.cancelButton);
			this.Controls.Add(this.saveButton);
			this.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Margin = new System.Windows.Forms.Padding(4);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SettingDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "設定";
			((System.ComponentModel.ISupportInitialize)(this.shortTimeNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.longTimeNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.speedNumericUpDown)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
