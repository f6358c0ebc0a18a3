using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using FenviVan;

namespace Todo
{
	public class TodoDialog : Form
	{
		#region 定数
		private const int MODE_INSERT = 0;
		private const int MODE_EDIT = 1;
		#endregion

		#region フィールド
		/// <summary>
		/// SetDialogData forces this to MODE_INSERT when nothing is selected.
		/// </summary>
		private int editMode;
		private TodoListForm todoListForm;
		private List<TODOREC> todoRecList;
		#endregion

		#region コントロール
		private IContainer components;
		private ToolStrip toolStrip;
		private ToolStripButton moveFirstButton;
		private ToolStripButton movePreviousButton;
		private ToolStripSeparator toolStripSeparator1;
		private ToolStripButton moveNextButton;
		private ToolStripButton moveLastButton;
		private ToolStripSeparator toolStripSeparator2;
		private ToolStripButton addNewButton;
		private ToolStripButton deleteButton;
		private Button closeButton;
		private Button saveButton;
		private DateTimePicker rgstDateTimePicker;
		private Label stateLabel;
		private Label rgstDateLabel;
		private Label noticeLabel;
		private Label beforeLabel;
		private ComboBox stateComboBox;
		private TextBox todoNoteTextBox;
		private Label todoNoteLabel;
		private Label todoDateLabel;
		private DateTimePicker todoDateTimePicker;
		private NumericUpDown noticeNumericUpDown;
		private Label label1;
		private CheckBox datePlusCheckBox;
		private Label charColorLabel;
		private CheckBox useDefaultCheckBox;
		private CheckBox colorCheckBox;
		private Label charColorPanel;
		#endregion

		#region コンストラクタ
		public TodoDialog( int editMode, TodoListForm todoListForm )
		{
			this.InitializeComponent();

			this.editMode = editMode;
			this.todoListForm = todoListForm;
			this.todoRecList = TodoData.TodoRecList;
		}
		#endregion

		#region イベントハンドラ
		/// <summary>
		/// ダイアログが読み込まれた時
		/// </summary>
		private void TodoDialog_Load( object sender, EventArgs e )
		{
			this.SetDialogData();
		}

		/// <summary>
		/// キーが押下された時
		/// </summary>
		private void TodoDialog_KeyDown( object sender, KeyEventArgs e )
		{
			if ( e.KeyCode == Keys.Return ) {
				// KeyPreview lets the form see Enter first: Enter moves focus forward through the
				// tab order and Shift+Enter moves it back, and Handled keeps the key from reaching
				// the focused control.
				bool forward = ( e.Modifiers != Keys.Shift );
				this.SelectNextControl( this.ActiveControl, forward, true, true, true );
				e.Handled = true;
			}
		}

		/// <summary>
		/// [最初へ移動]ボタンがクリックされた時
		/// </summary>
		private void moveFirstButton_Click( object sender, EventArgs e )
		{
			// If the save prompt is cancelled, or an edited note is empty, the dialog stays on the
			// current record.
			if ( !this.UpdateRecord( true ) ) {
				return;
			}

			// On a false result the controls keep showing the current data.
			if ( !this.todoListForm.MoveSelectedRecord( SetViewRecordMode.TOP ) ) {
				return;
			}

			// A move always lands on an existing record, so the dialog leaves insert mode before
			// reloading.
			this.editMode = MODE_EDIT;
			this.SetDialogData();
		}

		/// <summary>
		/// [1行前へ移動]ボタンがクリックされた時
		/// </summary>
		private void movePreviousButton_Click( object sender, EventArgs e )
		{
			if ( !this.UpdateRecord( true ) ) {
				return;
			}

			if ( !this.todoListForm.MoveSelectedRecord( SetViewRecordMode.PREVLINE ) ) {
				return;
			}

			this.editMode = MODE_EDIT;
			this.SetDialogData();
		}

		/// <summary>
		/// [1行次へ移動]ボタンがクリックされた時
		/// </summary>
		private void moveNextButton_Click( object sender, EventArgs e )
		{
			if ( !this.UpdateRecord( true ) ) {
				return;
			}

			if ( !this.todoListForm.MoveSelectedRecord( SetViewRecordMode.NEXTLINE ) ) {
				return;
			}

			this.editMode = MODE_EDIT;
			this.SetDialogData();
		}

		/// <summary>
		/// [最後へ移動]ボタンがクリックされた時
		/// </summary>
		private void moveLastButton_Click( object sender, EventArgs e )
		{
			if ( !this.UpdateRecord( true ) ) {
				return;
			}

			if ( !this.todoListForm.MoveSelectedRecord( SetViewRecordMode.BOTTOM ) ) {
				return;
			}

			this.editMode = MODE_EDIT;
			this.SetDialogData();
		}

		/// <summary>
		/// [新規追加]ボタンがクリックされた時
		/// </summary>
		private void addNewButton_Click( object sender, EventArgs e )
		{
			if ( !this.UpdateRecord( true ) ) {
				return;
			}

			// The current entry has already been saved or discarded, so the controls can be
			// cleared for a blank record.
			this.editMode = MODE_INSERT;
			this.SetDialogData();
		}

		/// <summary>
		/// [削除]ボタンがクリックされた時
		/// </summary>
		private void deleteButton_Click( object sender, EventArgs e )
		{
			// Only an existing record can be deleted. DeleteRecord asks first and selects a
			// neighbour, which is shown next; when the list is now empty, nothing is selected and
			// SetDialogData switches to insert mode.
			if ( ( this.editMode == MODE_EDIT ) && this.todoListForm.DeleteRecord() ) {
				this.SetDialogData();
			}
		}

		/// <summary>
		/// [ToDoの内容]から入力フォーカスが離れた時
		/// </summary>
		private void todoNoteTextBox_Leave( object sender, EventArgs e )
		{
			// The save button is refreshed only when focus leaves the note box, not on each
			// keystroke.
			this.SetSaveButtonEnabled();
		}

		/// <summary>
		/// [文字色]のチェックボックスの状態が変更された時
		/// </summary>
		private void charColorCheckBox_CheckedChanged( object sender, EventArgs e )
		{
			// The two boxes form a pair with exactly one checked. Setting the other box re-enters
			// this handler, but that call writes a value the first box already holds, so no
			// further event fires.
			if ( sender == this.useDefaultCheckBox ) {
				this.colorCheckBox.Checked = !this.useDefaultCheckBox.Checked;
			}

			if ( sender == this.colorCheckBox ) {
				this.useDefaultCheckBox.Checked = !this.colorCheckBox.Checked;
			}

			this.charColorPanel.Visible = this.colorCheckBox.Checked;
		}

		/// <summary>
		/// [文字色]がクリックされた時
		/// </summary>
		private void colorPanel_Click( object sender, EventArgs e )
		{
			// The picker opens on the label's current colour; Cancel leaves the colour unchanged.
			var colorDialog = new ColorDialog();
			colorDialog.Color = ( ( Label )sender ).BackColor;

			if ( colorDialog.ShowDialog() == DialogResult.OK ) {
				( ( Label )sender ).BackColor = colorDialog.Color;
			}
		}

		/// <summary>
		/// [登録]ボタンがクリックされた時
		/// </summary>
		private void saveButton_Click( object sender, EventArgs e )
		{
			// Saves without asking. InsertRecord selects a newly added record, so the dialog can
			// reload in edit mode.
			if ( !this.UpdateRecord( false ) ) {
				return;
			}

			this.editMode = MODE_EDIT;
			this.SetDialogData();
		}

		/// <summary>
		/// [閉じる]ボタンがクリックされた時
		/// </summary>
		private void closeButton_Click( object sender, EventArgs e )
		{
			// The dialog closes only here: a DialogResult on the button would close it before the
			// record is checked.
			if (this.UpdateRecord(true))
			{
				// Any result other than None ends ShowDialog; Cancel is returned whether or not
				// anything was saved.
				this.DialogResult = DialogResult.Cancel;
			}
		}
		#endregion

		#region プライベートメソッド
		/// <summary>
		/// ダイアログにデータをセットする
		/// </summary>
		private void SetDialogData()
		{
			// The navigation buttons stay disabled unless a record is selected.
			bool hasPrev = false;
			bool hasNext = false;
			TODOREC todoRec = null;

			if ( this.todoListForm.SelectedRowIndex != -1 ) {
				// A clone, so putting the default colour into it below leaves the stored record
				// unchanged.
				todoRec = ( TODOREC )this.todoRecList[this.todoListForm.SelectedRowIndex].Clone();
				hasPrev = this.todoListForm.HasPreviousRecord();
				hasNext = this.todoListForm.HasNextRecord();
			} else {
				// With no selection there is nothing to edit, so a blank new record is shown.
				this.editMode = MODE_INSERT;
			}
			
			if ( this.editMode == MODE_INSERT ) {
				todoRec = new TODOREC();
				todoRec.rgstDate = DateTime.Now;
				todoRec.todoDate = DateTime.Today;
				todoRec.useDefault = true;
				// state keeps its default of 0, the first entry of the state list.
				todoRec.notice = -1;
			}

			if ( todoRec.useDefault ) {
				todoRec.charColor = TodoData.DefaultColor;
			}

			this.rgstDateTimePicker.Value = todoRec.rgstDate;
			this.todoDateTimePicker.Value = todoRec.todoDate;
			this.todoNoteTextBox.Text = todoRec.todoNote;
			this.datePlusCheckBox.Checked = todoRec.datePlus;
			this.useDefaultCheckBox.Checked = todoRec.useDefault;
			this.charColorPanel.BackColor = todoRec.charColor;
			// The notice value must lie within the spinner's Minimum to Maximum range, and state
			// must index one of the four combo entries; otherwise these setters throw.
			this.noticeNumericUpDown.Value = todoRec.notice;
			this.stateComboBox.SelectedIndex = todoRec.state;
			this.SetSaveButtonEnabled();

			/* ツールボタンの使用可否 */
			this.moveFirstButton.Enabled = hasPrev;
			this.movePreviousButton.Enabled = hasPrev;
			this.moveNextButton.Enabled = hasNext;
			this.moveLastButton.Enabled = hasNext;
			// Delete applies only to a stored record.
			this.deleteButton.Enabled = ( this.editMode == MODE_EDIT );

			this.rgstDateTimePicker.Focus();
		}
		
		/// <summary>
		/// 入力内容を登録する
		/// </summary>
		private bool UpdateRecord( bool confirm )
		{
			var todoRec = new TODOREC();
			todoRec.rgstDate = this.rgstDateTimePicker.Value;
			todoRec.todoDate = this.todoDateTimePicker.Value;
			todoRec.todoNote = this.todoNoteTextBox.Text.Trim();
			todoRec.datePlus = this.datePlusCheckBox.Checked;
			todoRec.useDefault = this.useDefaultCheckBox.Checked;
			todoRec.charColor = this.charColorPanel.BackColor;
			todoRec.notice = ( int )this.noticeNumericUpDown.Value;
			todoRec.state = this.stateComboBox.SelectedIndex;
			
			// An empty note blocks leaving an edited record. In insert mode the blank entry is
			// dropped and the caller may go on.
			if ( todoRec.todoNote == string.Empty ) {
				if ( this.editMode == MODE_EDIT ) {
					ApplicationMessage.ShowErrorMessage( "するべき内容が入力されていません" );
					return false;
				}

				return true;
			}

			if ( this.editMode == MODE_EDIT ) {
				if ( todoRec.useDefault ) {
					todoRec.charColor = this.todoRecList[this.todoListForm.SelectedRowIndex].charColor;
				}

				// An unchanged record needs no prompt and no save. Equals does not compare
				// compDate.
				if ( todoRec.Equals( this.todoRecList[this.todoListForm.SelectedRowIndex] ) ) {
					return true;
				}
			}

			// Yes saves, No discards and lets the caller go on, and Cancel stops the caller.
			if ( confirm ) {
				var result = ApplicationMessage.ConfirmExecution( "このTodoを保存しますか？", MessageBoxButtons.YesNoCancel );

				if ( result == DialogResult.Cancel ) {
					return false;
				}

				if ( result == DialogResult.No ) {
					return true;
				}
			}

			if ( this.editMode == MODE_INSERT ) {
				this.todoListForm.InsertRecord( todoRec );
			} else {
				this.todoListForm.UpdateRecord( todoRec );
			}

			return true;
		}

		/// <summary>
		/// [登録]ボタンの有効を設定する
		/// </summary>
		private void SetSaveButtonEnabled()
		{
			// Spaces alone count as empty, matching the trim in UpdateRecord.
			this.saveButton.Enabled = ( this.todoNoteTextBox.Text.Trim() != string.Empty );
		}
		#endregion

		#region 後始末
		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing && ( components != null ) ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager( typeof( TodoDialog ) );
			this.toolStrip = new ToolStrip();
			this.moveFirstButton = new ToolStripButton();
			this.movePreviousButton = new ToolStripButton();
			this.toolStripSeparator1 = new ToolStripSeparator();
			this.moveNextButton = new ToolStripButton();
			this.moveLastButton = new ToolStripButton();
			this.toolStripSeparator2 = new ToolStripSeparator();
			this.addNewButton = new ToolStripButton();
			this.deleteButton = new ToolStripButton();
			this.closeButton = new Button();
			this.saveButton = new Button();
			this.rgstDateTimePicker = new DateTimePicker();
			this.stateLabel = new Label();
			this.rgstDateLabel = new Label();
			this.noticeLabel = new Label();
			this.beforeLabel = new Label();
			this.stateComboBox = new ComboBox();
			this.todoNoteTextBox = new TextBox();
			this.todoNoteLabel = new Label();
			this.todoDateLabel = new Label();
			this.todoDateTimePicker = new DateTimePicker();
			this.noticeNumericUpDown = new NumericUpDown();
			this.label1 = new Label();
			this.datePlusCheckBox = new CheckBox();
			this.charColorLabel = new Label();
			this.useDefaultCheckBox = new CheckBox();
			this.colorCheckBox = new CheckBox();
			this.charColorPanel = new Label();
			this.toolStrip.SuspendLayout();
			( ( System.ComponentModel.ISupportInitialize )( this.noticeNumericUpDown ) ).BeginInit();
			this.SuspendLayout();
			// 
			// toolStrip
			// 
			this.toolStrip.Items.AddRange( new ToolStripItem[] {
            this.moveFirstButton,
            this.movePreviousButton,
            this.toolStripSeparator1,
            this.moveNextButton,
            this.moveLastButton,
            this.toolStripSeparator2,
            this.addNewButton,
            this.deleteButton} );
			this.toolStrip.Location = new System.Drawing.Point( 0, 0 );
			this.toolStrip.Name = "toolStrip";
			this.toolStrip.Size = new System.Drawing.Size( 492, 25 );
			this.toolStrip.TabIndex = 0;
			this.toolStrip.Text = "toolStrip1";
			// 
			// moveFirstButton
			// 
			this.moveFirstButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.moveFirstButton.Image = ( ( Image )( resources.GetObject( "moveFirstButton.Image" ) ) );
			this.moveFirstButton.Name = "moveFirstButton";
			this.moveFirstButton.RightToLeftAutoMirrorImage = true;
			this.moveFirstButton.Size = new System.Drawing.Size( 23, 22 );
			this.moveFirstButton.Text = "最初に移動";
			this.moveFirstButton.Click += new System.EventHandler( this.moveFirstButton_Click );
			// 
			// movePreviousButton
			// 
			this.movePreviousButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.movePreviousButton.Image = ( ( Image )( resources.GetObject( "movePreviousButton.Image" ) ) );
			this.movePreviousButton.Name = "movePreviousButton";
			this.movePreviousButton.RightToLeftAutoMirrorImage = true;
			this.movePreviousButton.Size = new System.Drawing.Size( 23, 22 );
			this.movePreviousButton.Text = "前に戻る";
			this.movePreviousButton.Click += new System.EventHandler( this.movePreviousButton_Click );
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size( 6, 25 );
			// 
			// moveNextButton
			// 
			this.moveNextButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.moveNextButton.Image = ( ( Image )( resources.GetObject( "moveNextButton.Image" ) ) );
			this.moveNextButton.Name = "moveNextButton";
			this.moveNextButton.RightToLeftAutoMirrorImage = true;
			this.moveNextButton.Size = new System.Drawing.Size( 23, 22 );
			this.moveNextButton.Text = "次に移動";
			this.moveNextButton.Click += new System.EventHandler( this.moveNextButton_Click );
			// 
			// moveLastButton
			// 
			this.moveLastButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.moveLastButton.Image = ( ( Image )( resources.GetObject( "moveLastButton.Image" ) ) );
			this.moveLastButton.Name = "moveLastButton";
			this.moveLastButton.RightToLeftAutoMirrorImage = true;
			this.moveLastButton.Size = new System.Drawing.Size( 23, 22 );
			this.moveLastButton.Text = "最後に移動";
			this.moveLastButton.Click += new System.EventHandler( this.moveLastButton_Click );
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new System.Drawing.Size( 6, 25 );
			// 
			// addNewButton
			// 
			this.addNewButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.addNewButton.Image = ( ( Image )( resources.GetObject( "addNewButton.Image" ) ) );
			this.addNewButton.Name = "addNewButton";
			this.addNewButton.RightToLeftAutoMirrorImage = true;
			this.addNewButton.Size = new System.Drawing.Size( 23, 22 );
			this.addNewButton.Text = "新規追加";
			this.addNewButton.Click += new System.EventHandler( this.addNewButton_Click );
			// 
			// deleteButton
			// 
			this.deleteButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.deleteButton.Image = ( ( Image )( resources.GetObject( "deleteButton.Image" ) ) );
			this.deleteButton.Name = "deleteButton";
			this.deleteButton.RightToLeftAutoMirrorImage = true;
			this.deleteButton.Size = new System.Drawing.Size( 23, 22 );
			this.deleteButton.Text = "削除";
			this.deleteButton.Click += new System.EventHandler( this.deleteButton_Click );
			// 
			// closeButton
			// 
			this.closeButton.Location = new System.Drawing.Point( 250, 242 );
			this.closeButton.Margin = new Padding( 4 );
			this.closeButton.Name = "closeButton";
			this.closeButton.Size = new System.Drawing.Size( 71, 32 );
			this.closeButton.TabIndex = 19;
			this.closeButton.Text = "閉じる";
			this.closeButton.UseVisualStyleBackColor = true;
			this.closeButton.Click += new System.EventHandler( this.closeButton_Click );
			// 
			// saveButton
			// 
			this.saveButton.Font = new System.Drawing.Font( "MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ( ( byte )( 128 ) ) );
			this.saveButton.Location = new System.Drawing.Point( 171, 242 );
			this.saveButton.Margin = new Padding( 4 );
			this.saveButton.Name = "saveButton";
			this.saveButton.Size = new System.Drawing.Size( 71, 32 );
			this.saveButton.TabIndex = 18;
			this.saveButton.Text = "登録";
			this.saveButton.UseVisualStyleBackColor = true;
			this.saveButton.Click += new System.EventHandler( this.saveButton_Click );
			// 
			// rgstDateTimePicker
			// 
			this.rgstDateTimePicker.CustomFormat = "yyyy/MM/dd/ HH:mm";
			this.rgstDateTimePicker.Format = DateTimePickerFormat.Custom;
			this.rgstDateTimePicker.Location = new System.Drawing.Point( 74, 32 );
			this.rgstDateTimePicker.Name = "rgstDateTimePicker";
			this.rgstDateTimePicker.Size = new System.Drawing.Size( 166, 22 );
			this.rgstDateTimePicker.TabIndex = 2;
			// 
			// stateLabel
			// 
			this.stateLabel.AutoSize = true;
			this.stateLabel.Location = new System.Drawing.Point( 16, 201 );
			this.stateLabel.Name = "stateLabel";
			this.stateLabel.Size = new System.Drawing.Size( 37, 15 );
			this.stateLabel.TabIndex = 15;
			this.stateLabel.Text = "状態";
			// 
			// rgstDateLabel
			// 
			this.rgstDateLabel.AutoSize = true;
			this.rgstDateLabel.Location = new System.Drawing.Point( 16, 35 );
			this.rgstDateLabel.Name = "rgstDateLabel";
			this.rgstDateLabel.Size = new System.Drawing.Size( 52, 15 );
			this.rgstDateLabel.TabIndex = 1;
			this.rgstDateLabel.Text = "登録日";
			// 
			// noticeLabel
			// 
			this.noticeLabel.AutoSize = true;
			this.noticeLabel.Location = new System.Drawing.Point( 16, 172 );
			this.noticeLabel.Name = "noticeLabel";
			this.noticeLabel.Size = new System.Drawing.Size( 37, 15 );
			this.noticeLabel.TabIndex = 12;
			this.noticeLabel.Text = "表示";
			// 
			// beforeLabel
			// 
			this.beforeLabel.AutoSize = true;
			this.beforeLabel.Location = new System.Drawing.Point( 121, 172 );
			this.beforeLabel.Name = "beforeLabel";
			this.beforeLabel.Size = new System.Drawing.Size( 277, 15 );
			this.beforeLabel.TabIndex = 14;
			this.beforeLabel.Text = "日前から電光掲示板に表示  (-1はすぐ表示)";
			// 
			// stateComboBox
			// 
			this.stateComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.stateComboBox.FormattingEnabled = true;
			this.stateComboBox.Items.AddRange( new object[] {
            "未着手",
            "処理中",
            "処理済",
            "中止"} );
			this.stateComboBox.Location = new System.Drawing.Point( 74, 198 );
			this.stateComboBox.Name = "stateComboBox";
			this.stateComboBox.Size = new System.Drawing.Size( 90, 23 );
			this.stateComboBox.TabIndex = 16;
			// 
			// todoNoteTextBox
			// 
			this.todoNoteTextBox.ImeMode = ImeMode.On;
			this.todoNoteTextBox.Location = new System.Drawing.Point( 74, 88 );
			this.todoNoteTextBox.MaxLength = 40;
			this.todoNoteTextBox.Name = "todoNoteTextBox";
			this.todoNoteTextBox.Size = new System.Drawing.Size( 400, 22 );
			this.todoNoteTextBox.TabIndex = 6;
			this.todoNoteTextBox.Leave += new System.EventHandler( this.todoNoteTextBox_Leave );
			// 
			// todoNoteLabel
			// 
			this.todoNoteLabel.AutoSize = true;
			this.todoNoteLabel.Location = new System.Drawing.Point( 16, 91 );
			this.todoNoteLabel.Name = "todoNoteLabel";
			this.todoNoteLabel.Size = new System.Drawing.Size( 50, 15 );
			this.todoNoteLabel.TabIndex = 5;
			this.todoNoteLabel.Text = "すること";
			// 
			// todoDateLabel
			// 
			this.todoDateLabel.AutoSize = true;
			this.todoDateLabel.Location = new System.Drawing.Point( 16, 63 );
			this.todoDateLabel.Name = "todoDateLabel";
			this.todoDateLabel.Size = new System.Drawing.Size( 52, 15 );
			this.todoDateLabel.TabIndex = 3;
			this.todoDateLabel.Text = "予定日";
			// 
			// todoDateTimePicker
			// 
			this.todoDateTimePicker.CustomFormat = "yyyy/MM/dd/ HH:mm";
			this.todoDateTimePicker.Format = DateTimePickerFormat.Custom;
			this.todoDateTimePicker.Location = new System.Drawing.Point( 74, 60 );
			this.todoDateTimePicker.Name = "todoDateTimePicker";
			this.todoDateTimePicker.Size = new System.Drawing.Size( 166, 22 );
			this.todoDateTimePicker.TabIndex = 4;
			// 
			// noticeNumericUpDown
			// 
			this.noticeNumericUpDown.Location = new System.Drawing.Point( 74, 170 );
			this.noticeNumericUpDown.Maximum = new decimal( new int[] {
            999,
            0,
            0,
            0} );
			this.noticeNumericUpDown.Minimum = new decimal( new int[] {
            1,
            0,
            0,
            -2147483648} );
			this.noticeNumericUpDown.Name = "noticeNumericUpDown";
			this.noticeNumericUpDown.Size = new System.Drawing.Size( 47, 22 );
			this.noticeNumericUpDown.TabIndex = 13;
			this.noticeNumericUpDown.Value = new decimal( new int[] {
            999,
            0,
            0,
            0} );
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point( 170, 201 );
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size( 290, 15 );
			this.label1.TabIndex = 17;
			this.label1.Text = "(処理済と中止は電光掲示板に表示されません)";
			// 
			// datePlusCheckBox
			// 
			this.datePlusCheckBox.AutoSize = true;
			this.datePlusCheckBox.Location = new System.Drawing.Point( 74, 116 );
			this.datePlusCheckBox.Name = "datePlusCheckBox";
			this.datePlusCheckBox.Size = new System.Drawing.Size( 249, 19 );
			this.datePlusCheckBox.TabIndex = 7;
			this.datePlusCheckBox.Text = "電光掲示板の表示に予定日を含める";
			this.datePlusCheckBox.UseVisualStyleBackColor = true;
			// 
			// charColorLabel
			// 
			this.charColorLabel.AutoSize = true;
			this.charColorLabel.Location = new System.Drawing.Point( 16, 143 );
			this.charColorLabel.Name = "charColorLabel";
			this.charColorLabel.Size = new System.Drawing.Size( 52, 15 );
			this.charColorLabel.TabIndex = 8;
			this.charColorLabel.Text = "文字色";
			// 
			// useDefaultCheckBox
			// 
			this.useDefaultCheckBox.AutoSize = true;
			this.useDefaultCheckBox.Checked = true;
			this.useDefaultCheckBox.CheckState = CheckState.Checked;
			this.useDefaultCheckBox.Location = new System.Drawing.Point( 74, 142 );
			this.useDefaultCheckBox.Name = "useDefaultCheckBox";
			this.useDefaultCheckBox.Size = new System.Drawing.Size( 113, 19 );
			this.useDefaultCheckBox.TabIndex = 9;
			this.useDefaultCheckBox.Text = "既定の文字色";
			this.useDefaultCheckBox.UseVisualStyleBackColor = true;
			this.useDefaultCheckBox.CheckedChanged += new System.EventHandler( this.charColorCheckBox_CheckedChanged );
			// 
			// colorCheckBox
			// 
			this.colorCheckBox.AutoSize = true;
			this.colorCheckBox.Location = new System.Drawing.Point( 193, 142 );
			this.colorCheckBox.Name = "colorCheckBox";
			this.colorCheckBox.Size = new System.Drawing.Size( 71, 19 );
			this.colorCheckBox.TabIndex = 10;
			this.colorCheckBox.Text = "指定色";
			this.colorCheckBox.UseVisualStyleBackColor = true;
			this.colorCheckBox.CheckedChanged += new System.EventHandler( this.charColorCheckBox_CheckedChanged );
			// 
			// charColorPanel
			// 
			this.charColorPanel.BackColor = Color.White;
			this.charColorPanel.BorderStyle = BorderStyle.FixedSingle;
			this.charColorPanel.Location = new System.Drawing.Point( 270, 138 );
			this.charColorPanel.Name = "charColorPanel";
			this.charColorPanel.Size = new System.Drawing.Size( 40, 22 );
			this.charColorPanel.TabIndex = 11;
			this.charColorPanel.Visible = false;
			this.charColorPanel.Click += new System.EventHandler( this.colorPanel_Click );
			// 
			// TodoDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF( 8F, 15F );
			this.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = Color.FromArgb( 176, 208, 192 );
			this.ClientSize = new System.Drawing.Size( 492, 279 );
			this.Controls.Add( this.charColorPanel );
			this.Controls.Add( this.colorCheckBox );
			this.Controls.Add( this.useDefaultCheckBox );
			this.Controls.Add( this.charColorLabel );
			this.Controls.Add( this.datePlusCheckBox );
			this.Controls.Add( this.label1 );
			this.Controls.Add( this.noticeNumericUpDown );
			this.Controls.Add( this.todoDateLabel );
			this.Controls.Add( this.todoDateTimePicker );
			this.Controls.Add( this.todoNoteLabel );
			this.Controls.Add( this.todoNoteTextBox );
			this.Controls.Add( this.stateComboBox );
			this.Controls.Add( this.beforeLabel );
			this.Controls.Add( this.noticeLabel );
			this.Controls.Add( this.rgstDateLabel );
			this.Controls.Add( this.stateLabel );
			this.Controls.Add( this.rgstDateTimePicker );
			this.Controls.Add( this.closeButton );
			this.Controls.Add( this.saveButton );
			this.Controls.Add( this.toolStrip );
			this.Font = new System.Drawing.Font( "MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ( ( byte )( 128 ) ) );
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.KeyPreview = true;
			this.Margin = new Padding( 4 );
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TodoDialog";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "ToDo";
			this.Load += new System.EventHandler( this.TodoDialog_Load );
			this.KeyDown += new KeyEventHandler( this.TodoDialog_KeyDown );
			this.toolStrip.ResumeLayout( false );
			this.toolStrip.PerformLayout();
			( ( System.ComponentModel.ISupportInitialize )( this.noticeNumericUpDown ) ).EndInit();
			this.ResumeLayout( false );
			this.PerformLayout();

		}
		#endregion
	}
}
