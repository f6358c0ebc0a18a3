using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Todo
{
	public partial class MainForm : System.Windows.Forms.Form
	{
// 初期化： MainForm_Load
// 終了： 	MainForm_FormClosed
// 描画： 	MainForm_Paint
// ToDoの表示 : timer_Tick
// ハンドラ　：stopTimer_Tick、editMenuItem_Click、stopMenuItem_Click、settingMenuItem_Click、closeMenuItem_Click、contextMenuStrip_Opening
// 会社共通部品：DispStart、SetWindowPosition、GetNextDispIndex
// 共通部品： closeMenuItem_Click、SystemEvents_DisplaySettingChanged、SystemEvents_UserPreferenceChanged

//----------------------------------------------------------------------------------
		#region ■■コントロール宣言■■
		private System.Windows.Forms.Timer timer;
		private System.Windows.Forms.ContextMenuStrip contextMenuStrip;
		private System.Windows.Forms.ToolStripMenuItem editMenuItem;
		private System.Windows.Forms.ToolStripMenuItem stopMenuItem;
		private System.Windows.Forms.ToolStripMenuItem settingMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripMenuItem closeMenuItem;
		private System.Windows.Forms.NotifyIcon notifyIcon;
		private System.Windows.Forms.Timer stopTimer;
		#endregion
//----------------------------------------------------------------------------------
		#region ■■メンバー変数宣言■■
		private const int CHAR_HEIGHT = 14;		// 文字高さ
		private const int CHAR_SPACE = 1;		// 文字間隔
		private const int DISP_HEIGHT = 42;		// 表示高さ
		
		/// <summary>
		/// Scratch bitmap: each character is drawn here in white on black at font size, then read
		/// back pixel by pixel.
		/// </summary>
		private Bitmap charCanvas;			// 文字キャンバス
		/// <summary>
		/// Ring buffer of rendered dots, window width plus 168 px wide; null until DispStart first
		/// runs, which Paint checks.
		/// </summary>
		private Bitmap boardCanvas;			// ボードキャンバス
		private System.Drawing.Font font;	
		private string text;			// 文字列格納変数
		private int dispIndex;			// 次のニュース情報添え字格納変数
		private int charIndex;			// 文字列位置格納変数
		/// <summary>
		/// Board x shown at the window's left edge.
		/// </summary>
		private int dispStart;			// 表示位置X座標格納変数
		/// <summary>
		/// End of the run that starts at dispStart; equals setEnd2 while the text forms one run.
		/// </summary>
		private int setEnd1;			// 文字列終端1格納変数
		/// <summary>
		/// Next write position; when the board wraps it drops to 0, and while it differs from
		/// setEnd1 a second run starts at the board's left edge.
		/// </summary>
		private int setEnd2;			// 文字列終端2格納変数
		private Brush backBrush;		// 背景色格納変数
		private Brush charBrush;		// 文字色格納変数
		private OverForm overForm;		// オーバーフォーム格納変数
		private Rectangle workingArea = new Rectangle();	// ワーキングエリア格納変数
		private System.ComponentModel.IContainer components;
		#endregion

//----------------------------------------------------------------------------------
		#region ●●コンストラクタ●●
		public MainForm()
		{
			// Windows フォーム デザイナ サポートに必要です。
			InitializeComponent();
			
			// オーバーフォームのインスタンス作成
			overForm = new OverForm(this);
			// Clicks land on the overlay form, so its mouse events drive hiding and the menu.
			overForm.MouseClick += new MouseEventHandler(OverForm_MouseClicked);
			
			// オーバーフォーム関連変数の初期化
			charCanvas = new Bitmap(128 , 15);
			// Pixel-unit font 14 px high, magnified threefold when drawn: 14 × 3 = 42 =
			// DISP_HEIGHT.
			font = new System.Drawing.Font( "ＭＳ ゴシック"
			                                , CHAR_HEIGHT
			                                , FontStyle.Bold
			                                , GraphicsUnit.Pixel );
			// BackColor is white, which is also the TransparencyKey, so erased board areas show as
			// transparent.
			backBrush = new SolidBrush(BackColor);

			// 初期化
			DoubleBuffered = true;
			setEnd1 = Width;
			setEnd2 = Width;
			
			// システムイベントの追加
			SystemEvents.DisplaySettingsChanged += new EventHandler(SystemEvents_DisplaySettingChanged);
			SystemEvents.UserPreferenceChanged += new UserPreferenceChangedEventHandler(SystemEvents_UserPreferenceChanged);
		}
		#endregion
//----------------------------------------------------------------------------------
		#region 初期化
		void MainForm_Load(object sender, System.EventArgs e)
		{
			// トドーの読み込み
			TodoData.Load();
			
			// タスクトレイアイコンの設定
			// Made only once the data has loaded: an unreadable file ends the program first.
			notifyIcon = new System.Windows.Forms.NotifyIcon();
			// The tray icon uses the form's icon and carries the same context menu as a right
			// click on the banner.
			notifyIcon.Icon = Icon ;
			notifyIcon.Visible = true ;
			notifyIcon.Text = "TODO電光掲示板";
			notifyIcon.ContextMenuStrip = contextMenuStrip;
			
			// ウインドウ表示設定
			SetWindowPosition();
			
			// ディスプレイ初期化
			DispStart();
		}		
		
		// The overlay is shown once the strip itself is shown, so that it lies above the strip.
		void MainForm_Shown(object sender, System.EventArgs e)
		{
			overForm.Show();
		}
		#endregion
//----------------------------------------------------------------------------------
		#region 終了処理
		void MainForm_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			// SystemEvents is static and keeps its handlers, so they are removed here to stop
			// calls into the closed form.
			notifyIcon.Dispose();
			overForm.Dispose();
			SystemEvents.DisplaySettingsChanged -= new EventHandler(SystemEvents_DisplaySettingChanged);
			SystemEvents.UserPreferenceChanged -= new UserPreferenceChangedEventHandler(SystemEvents_UserPreferenceChanged);
		}		
		#endregion
//----------------------------------------------------------------------------------
		#region ●ウインドウの描写
		private void MainForm_Paint(object sender, PaintEventArgs e)
		{
			// Paint can arrive before DispStart has created the board.
			if( boardCanvas == null )
				return;

			Rectangle region;
			
			if( setEnd1 == setEnd2){
				// 文字が一行の時は通常処理
				region = new Rectangle( dispStart, 0, Width, DISP_HEIGHT);
				e.Graphics.DrawImage(boardCanvas, 0, 0, region, GraphicsUnit.Pixel);
			}else{
				// 文字が二行の時は表示位置計算し描写
				region = new Rectangle( dispStart, 0, setEnd1 - dispStart, DISP_HEIGHT);
				// Example: Width 1000, dispStart 1100, setEnd1 1150; board 1100–1150 fills screen
				// 0–50.
				e.Graphics.DrawImage(boardCanvas, 0, 0, region, GraphicsUnit.Pixel);

				// Continuing the example: board 0–950 fills screen 50–1000.
				Rectangle region2 = new Rectangle( 0, 0, Width - (setEnd1 - dispStart), DISP_HEIGHT);
				e.Graphics.DrawImage(boardCanvas, setEnd1 - dispStart, 0, region2, GraphicsUnit.Pixel);
			}
		}
		#endregion
//----------------------------------------------------------------------------------
		#region システム設定変更時ハンドラー
		private void SystemEvents_DisplaySettingChanged(object sender, EventArgs e)
		{
			// Only a change in the primary working area counts; a new width needs a new board,
			// hence DispStart after repositioning.
			if( Screen.PrimaryScreen.WorkingArea != workingArea ){
				SetWindowPosition();
				DispStart();
			}
		}
		private void SystemEvents_UserPreferenceChanged(object sender, UserPreferenceChangedEventArgs e)
		{
			if( Screen.PrimaryScreen.WorkingArea != workingArea ){
				SetWindowPosition();
				DispStart();
			}
		}
		#endregion
//----------------------------------------------------------------------------------
		#region ●●ToDoの表示●●
		private void timer_Tick(object sender, System.EventArgs e)
		{
			// While hidden, the scroll freezes; nothing is drawn or advanced.
			if( ! Visible ) return;

			Graphics g = Graphics.FromImage (boardCanvas);
			// Blanks the Speed-wide column just scrolled past, so no stale dots remain when
			// writing wraps back over it.
			g.FillRectangle(backBrush, dispStart, 0, TodoData.Speed, DISP_HEIGHT);
			dispStart += TodoData.Speed;

			// Reading has passed the end of the head run, so the run at the board start becomes
			// the only run and reading restarts at 0.
			if( dispStart >= setEnd1 ){
				setEnd1 = setEnd2;
				dispStart = 0;
			}

			// A character is rendered only when less than one window width lies ahead. After
			// DispStart both ends are at Width, say 1000; a tick with Speed 2 leaves 998 ahead, so
			// a glyph goes at 1000, just off screen, and blank board scrolls in first.
			if( setEnd1 == setEnd2){
				// 文字列が一行の時
				if( setEnd1 - dispStart >= Width){
					Invalidate();
					g.Dispose();
					return;
				}
			}else{
				// 文字列が二行以上の時
				if( setEnd1 + setEnd2 - dispStart >= Width){
					// Once wrapped, the dots ahead are the rest of the head run plus the whole
					// second run.
					Invalidate();
					g.Dispose();
					return;
				}
			}

			// Current text is used up (or still empty after DispStart), so fetch the next entry
			// and restart at its first character.
			if( charIndex >= text.Length){
				// 次に表示するニュース情報探査
				dispIndex = GetNextDispIndex( dispIndex );
				charIndex = 0;
				if( charBrush != null ) charBrush.Dispose();

				if( dispIndex != -1 ){
					// An even index is a record, an odd index the separator after it.
					if( dispIndex % 2 == 0 ){
						// 新着情報・お知らせ情報の時
						TODOREC rec = TodoData.TodoRecList[dispIndex / 2];
						
						if( rec.datePlus ){
							// A midnight time shows only [yy/MM/dd]; any other time adds HH:mm,
							// before the note.
							text = rec.todoDate.ToString( rec.todoDate.Hour == 0 && rec.todoDate.Minute == 0 ? "[yy/MM/dd]" : "[yy/MM/dd HH:mm]") + rec.todoNote;
						}else{
							text = rec.todoNote;
						}
						// useDefault picks the shared default colour over the record's own colour.
						charBrush = new SolidBrush(rec.useDefault ? TodoData.DefaultColor : rec.charColor);
					}else{
						// セパレータ(区切り線)の時
						text =TodoData.Separater;
						charBrush = new SolidBrush(TodoData.DefaultColor);
					}
					
					// Substring below needs at least one character, so empty text becomes a single
					// space.
					if(text == string.Empty ) text = " ";
					
				}else{
					// ニュース情報が全くない場合のデフォルトメッセージ
					text = TodoData.TitleName + "・右クリックでメニュー表示、左クリックで一時非表示・";
					charBrush = new SolidBrush(TodoData.DefaultColor);
				}
			}

			// 1文字づつ取得
			string chr = text.Substring(charIndex,1);	// 文字取得
			charIndex ++;								// 文字添え字加算

			// 1文字を文字キャンバスに描く
			Graphics gc = Graphics.FromImage (charCanvas);
			// Black background and white ink let the blue-channel test below tell ink from
			// background.
			gc.Clear(Color.Black);
			gc.DrawString( chr , font, Brushes.White, 0, 0 );

			// 文字のサイズ取得
			SizeF cl = gc.MeasureString( chr,  font, charCanvas.Size );
			// A spacing of 1 source pixel widens each character by 3 screen pixels after
			// scaling.
			cl.Width += CHAR_SPACE;		// 文字間隔の調整

			// 文字列が二行になる文字の表示位置設定
			if( setEnd1 == setEnd2 && setEnd1 + cl.Width * 3 > boardCanvas.Width )
				setEnd2 = 0;
			
			// 文字キャンバスの白色部分を点で表示
			for(int yy = 0; yy < (int)cl.Height ; yy ++){
				for(int xx = 0; xx < (int)cl.Width ; xx ++){
					// Each ink pixel becomes a 2×2 dot on a 3 px grid, leaving a 1 px gap; the
					// extra CHAR_SPACE column is black and adds only spacing.
					if( charCanvas.GetPixel(xx, yy).B != 0){
						g.FillRectangle( charBrush, (setEnd2 + xx * 3), yy * 3, 2, 2 );
					}
				}
			}

			// 文字列終端位置加算
			if( setEnd1 == setEnd2){
				// 二行になった時の表示位置設定
				setEnd1 = setEnd2 += (int)cl.Width * 3;
			}else{
				// Only the second run grows after a wrap. Example: a 1168 px board, setEnd1 1150
				// and a glyph 9 px wide (27 scaled); 1177 > 1168, so setEnd2 was set to 0 and
				// becomes 27.
				setEnd2 += (int)cl.Width * 3;
			}
			
			gc.Dispose();
			g.Dispose();
			
			// ウィンドウ表示
			Invalidate();
		}

		#endregion
//----------------------------------------------------------------------------------
		#region ●右クリックメニューハンドラ
		private void OverForm_MouseClicked(object sender, MouseEventArgs e)
		{
			// A right click opens the menu at the cursor; any other button hides the banner and
			// overlay for ShortTime seconds.
			if( e.Button == MouseButtons.Right){
				contextMenuStrip.Show(Cursor.Position);
			}else{
				Visible = false;
				overForm.Visible = false;
				
				stopTimer.Interval = TodoData.ShortTime * 1000;		// 短時間
				stopTimer.Start();
			}
		}
		private void stopTimer_Tick(object sender, System.EventArgs e)
		{
			// Stopped first so it fires once; stopMenuItem also calls this directly to show at
			// once.
			stopTimer.Stop();

			Visible = true;
			overForm.Visible = true;
		}		
		#endregion
//----------------------------------------------------------------------------------
		#region ●●メニューのハンドラ

		/// <summary>
		/// メニュー展開時のハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void contextMenuStrip_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// While visible, the item offers hiding for LongTime minutes; while hidden, it offers
			// showing.
			stopMenuItem.Text = Visible 
				? string.Format("{0}分間非表示" ,TodoData.LongTime)
				: "表示";
		}

		/// <summary>
		/// ToDo一覧メニュー ハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void editMenuItem_Click(object sender, System.EventArgs e)
		{
			TodoListForm dlg = new TodoListForm();
			dlg.ShowDialog();
			dlg.Dispose();
			
			if( TodoData.Modified )
				TodoData.Save();
		}
		
		/// <summary>
		/// 一時非表示メニュー クリック ハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void stopMenuItem_Click(object sender, EventArgs e)
		{
			if( Visible ){
				Visible = false;
				overForm.Visible = false;
				
				// LongTime is in minutes: 30 gives 1,800,000 ms.
				stopTimer.Interval = TodoData.LongTime * 1000 * 60;	// 長時間
				stopTimer.Start();
			}else{
				// Already hidden: end the pause now, whichever timer length was set.
				stopTimer_Tick(sender, e);
			}
		}
		
		/// <summary>
		/// 設定メニュー クリック ハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void settingMenuItem_Click(object sender, System.EventArgs e)
		{
			// Only position and size are recomputed; the board and scroll state are kept.
			if( (new SettingDialog()).ShowDialog() == DialogResult.OK )
				SetWindowPosition();
		}

		/// <summary>
		/// 終了メニュー クリック ハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void closeMenuItem_Click(object sender, System.EventArgs e)
		{
			Close();
		}
		
		#endregion
//----------------------------------------------------------------------------------
		#region ●ウインドウの位置の設定
		private void SetWindowPosition()
		{
			// ウインドウを作業エリア幅に設定する
			workingArea = Screen.PrimaryScreen.WorkingArea;
			Size = new Size(workingArea.Width, DISP_HEIGHT);
			
			// Position 0 puts the strip 2 px below the top of the working area; any other value
			// puts it flush with the bottom.
			if( TodoData.Position == 0){
				// 上揃え
				Location = new Point(0, workingArea.Top + 2);
			}else{
				// 下揃え
				Location = new Point(0, workingArea.Bottom - DISP_HEIGHT);
			}
			// Keeps the overlay exactly over the strip.
			overForm.Size = Size;
			overForm.Location = Location;
		}
		#endregion
//----------------------------------------------------------------------------------
		#region 【共通】ディスプレイ初期化
		private void DispStart()
		{
			// 画面キャンバス初期化
			if( boardCanvas != null ) boardCanvas.Dispose();
			// The board is CHAR_HEIGHT*12 = 168 px wider than the window, room for characters
			// written past the right edge before wrapping.
			boardCanvas = new Bitmap(Width + CHAR_HEIGHT*12 ,DISP_HEIGHT);
			Graphics g = Graphics.FromImage (boardCanvas );
			g.Clear(BackColor);
			g.Dispose();
			
			// 表示用変数の初期化
			text = "";
			// With empty text, the first tick that renders calls GetNextDispIndex(-1).
			dispIndex = -1;
			charIndex = 0;
			dispStart = 0;
			setEnd1 = Width;
			setEnd2 = Width;

			// ウィンドウ表示
			timer.Start();
		}
		#endregion
//----------------------------------------------------------------------------------
		#region 【共通】 次に表示するニュース情報取得
		/// <summary>
		/// 次に表示するニュース情報取得
		/// </summary>
		/// <param name="index"></param>
		/// <returns></returns>
		private int GetNextDispIndex(int index)
		{
			// After a record comes its separator: 4 returns 5.
			if( index!= -1 && index % 2 == 0 ){
				// セパレータを表示する
				return index + 1;
			}
			
			if( TodoData.TodoRecList.Count > 0 ){
				// Starting from the last record makes record 0 the first candidate.
				if( index == -1 ){
					index = TodoData.TodoRecList.Count - 1;		// 末尾ニュース情報
				}else{
					// An odd index 2n+1 maps back to record n.
					index /=  2;
				}

				TODOREC rec;
				// Checks every other record, then the current one last: with 3 records and index
				// 1, pos runs 2, 0, 1.
				int pos = index;
				
				do{
					// 表示中のニュース情報の次のニュース情報探査
					pos ++;
					if( pos >= TodoData.TodoRecList.Count ){
						pos = 0;
					}
					rec = TodoData.TodoRecList[pos];
					// State 2 or higher is skipped as done; continue still checks the loop
					// condition.
					if( rec.state >= 2 )	// 完了
						continue;
						
					if( rec.notice == -1 || DateTime.Today >= rec.todoDate.AddDays(-rec.notice) ){
						return pos * 2;
					}
				}while( pos != index );
			}
			
			// No records, or none qualifying, so the caller shows the default message.
			return -1;
		}
		#endregion
//----------------------------------------------------------------------------------
	} // end of class MainForm
} // end of namespace Todo
