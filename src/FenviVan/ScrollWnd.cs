/*
 * Implements a scrollable grid control that splits its client area into six panes: header name,
 * header, row name, data, footer name and footer. All panes are laid out in fixed-size cells, and
 * dataPos names the first visible column and row. RecalcLayout derives the pane rectangles and the
 * scrollbar layout from the client size. SetDataPos clamps the position, shifts the already
 * painted pixels with ScrollWindow and leaves OnPaint to repaint only the exposed cells. OnPaint
 * turns the clip rectangle into cell index ranges and passes each band to a draw routine, which
 * either paints placeholder cells or raises the matching Draw event with index ranges and pixel
 * offsets. On an axis whose size is Unlimited, rows live in a sliding record window that
 * SetViewRowRecord2 fills through GetRowRecordSet and matches through CompareRowRecord, while
 * clicks, wheel, keys and the record bar end in SetSelect, SetDataPos or a window reload.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;

namespace FenviVan
{
	/// <summary>
	/// Two kinds of coordinates meet here. Absolute cell indices are used by the events and the
	/// selection. Pixel positions are nameWidth plus (column minus dataPos.X) times dataUnitWidth
	/// across, and headerHeight plus (row minus dataPos.Y) times dataUnitHeight down.
	/// </summary>
	public class ScrollWnd : System.Windows.Forms.Control {
		/// <summary>
		/// Chooses which branches of SetSelect run: Row and Both update the row selection, Column
		/// and Both the column selection, and Cell only the single-cell branch; with None,
		/// SetSelect changes nothing.
		/// </summary>
		public enum CursorType {
			None,
			Cell,
			Row,
			Column,
			Both
		}

		/// <summary>
		/// Marks an axis of DataSize as record-driven. RecalcLayout then shows the DBScrollBar for
		/// that axis, and SetDataPos and SetScrollInfo stop writing the standard bar's Value for
		/// it.
		/// </summary>
		public const int Unlimited = int.MaxValue;

		/// <summary>
		/// Header height, name column width and footer height are the pixel sizes of the fixed
		/// bands. Setting them only stores the value; the layout follows at the next RecalcLayout.
		/// </summary>
		protected int headerHeight;
		protected int nameWidth;
		/// <summary>
		/// Cell size in pixels. Both unit sizes divide pixel distances in OnPaint,
		/// GetPointDataInfo, SetDataPos, SetScrollInfo and RecalcLayout, so a zero value throws
		/// DivideByZeroException there.
		/// </summary>
		protected int dataUnitHeight;
		protected int dataUnitWidth;
		protected int footerHeight;

		private System.Windows.Forms.ScrollBars scrollBars;

		/// <summary>
		/// First visible column (X) and row (Y) as absolute indices, and every index-to-pixel
		/// conversion subtracts it. Example: with dataPos.Y 5, headerHeight 20 and dataUnitHeight
		/// 10, row 7 starts at pixel 40.
		/// </summary>
		protected Point dataPos;
		/// <summary>
		/// Logical number of columns (Width) and rows (Height); either may be Unlimited.
		/// </summary>
		private Size dataSize;
		/// <summary>
		/// When true, RecalcLayout reserves the horizontal bar height up front and rounds the data
		/// pane height down to whole rows.
		/// </summary>
		private bool integralHeight;

		/// <summary>
		/// viewRowCount and viewColumnCount round up and so count partly visible cells;
		/// fullRowCount and fullColumnCount round down and count only whole cells. With a 95-pixel
		/// data pane and 10-pixel rows they are 10 and 9. viewRowCount is also the length
		/// SetViewRowRecord2 keeps the record window at.
		/// </summary>
		private int viewRowCount;
		private int fullRowCount;
		private int viewColumnCount;
		private int fullColumnCount;

		/// <summary>
		/// In Unlimited mode the selection is held as a record, and the index is that record's
		/// position in the current window. The index is recomputed by lookup after every reload and
		/// is -1 while the record lies outside the window; with a finite height the index is the
		/// absolute row.
		/// </summary>
		private object selectedRowRecord;
		private int selectedRowIndex;
		private object selectedColumnRecord;
		private int selectedColumnIndex;

		/// <summary>
		/// Defaults to Row in the constructor.
		/// </summary>
		protected CursorType selectCursorType;


		/// <summary>
		/// Win32 ScrollWindow moves the pixels inside rectScroll by cx and cy, clips to rectClip
		/// and invalidates the strip left uncovered, so only newly exposed cells are repainted.
		/// </summary>
		[DllImport("user32.dll")]
		public static extern int ScrollWindow(IntPtr hwnd, int cx, int cy, ref RECT rectScroll, ref RECT rectClip);

		/// <summary>
		/// Field order matches the Win32 RECT layout that ScrollWindow expects.
		/// </summary>
		public struct RECT {
			public int left;
			public int top;
			public int right;
			public int bottom;
		}

		public int HeaderHeight {
			get { return headerHeight; }
			set { headerHeight = value; }
		}

		public int NameWidth {
			get { return nameWidth; }
			set { nameWidth = value; }
		}

		public int DataUnitHeight {
			get { return dataUnitHeight; }
			set { dataUnitHeight = value; }
		}

		public int DataUnitWidth {
			get { return dataUnitWidth; }
			set { dataUnitWidth = value; }
		}

		public int FooterHeight {
			get { return footerHeight; }
			set { footerHeight = value; }
		}

		/// <summary>
		/// Selects which axes may get a bar; RecalcLayout reserves space only on enabled axes.
		/// </summary>
		public System.Windows.Forms.ScrollBars ScrollBars {
			get { return scrollBars; }
			set { scrollBars = value; }
		}

		/// <summary>
		/// Assignment goes through SetDataPos, so the stored value is clamped and the panes scroll.
		/// </summary>
		public Point DataPos {
			get { return dataPos; }
			set { SetDataPos(value); }
		}

		/// <summary>
		/// Assignment first clamps the current position to the new size and then reruns the whole
		/// layout.
		/// </summary>
		public Size DataSize {
			get { return dataSize; }
			set { SetDataSize(value); }
		}

		/// <summary>
		/// Write-only; takes effect at the next RecalcLayout.
		/// </summary>
		public bool IntegralHeight {
			set { integralHeight = value; }
		}

		public int ViewRowCount {
			get { return viewRowCount; }
		}

		public int FullRowCount {
			get { return fullRowCount; }
		}

		public int ViewColumnCount {
			get { return viewColumnCount; }
		}

		public int FullColumnCount {
			get { return fullColumnCount; }
		}

		/// <summary>
		/// The setter looks the record up in the row window with CompareRowRecord. That handler
		/// must therefore be subscribed before a non-null record is assigned while the window holds
		/// records.
		/// </summary>
		public object SelectedRowRecord {
			get { return selectedRowRecord; }
			set { SetSelectedRowRecord(value); }
		}

		/// <summary>
		/// Invalidates the old and new row strips. Unlike SetSelect, it neither updates
		/// SelectedRowRecord, scrolls, nor raises RowIndexChanged.
		/// </summary>
		public int SelectedRowIndex {
			get { return selectedRowIndex; }
			set { SetSelectedRowIndex(value); }
		}

		public object SelectedColumnRecord {
			get { return selectedColumnRecord; }
			set { SetSelectedColumnRecord(value); }
		}

		public int SelectedColumnIndex {
			get { return selectedColumnIndex; }
			set { SetSelectedColumnIndex(value); }
		}

		public CursorType SelectCursorType {
			set { selectCursorType = value; }
		}


		/// <summary>
		/// Used only by the placeholder painting below; its size is given in pixels, and this
		/// control owns and disposes it.
		/// </summary>
		private Font dataFont = new Font("MS ゴシック", 10.5f, GraphicsUnit.Pixel);


		public delegate void DrawHeaderNameEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void DrawHeaderEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void DrawDataNameEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void DrawDataEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void DrawFooterNameEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void DrawFooterEventHandler(Object sender, ScrollWndEventArgs e);
		/// <summary>
		/// The handler receives openMode, an anchor Record and RecordCount, and returns at most
		/// that many records. For LT the code inserts them one by one at the top, so the first
		/// returned record lands directly above the old top row; DESCALL results are reversed
		/// before use.
		/// </summary>
		public delegate List<object> GetRowRecordSetEventHandler(Object sender, ScrollWndEventArgs e);
		/// <summary>
		/// Called with Record and Record2, where zero marks the same record in the index lookups.
		/// SetViewRowRecord2 also treats a negative result as an ordering and passes null as Record
		/// on its first comparison.
		/// </summary>
		public delegate int CompareRowRecordEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate List<object> GetColumnRecordSetEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate int CompareColumnRecordEventHandler(Object sender, ScrollWndEventArgs e);
		public delegate void ScrollWndEventHandler(Object sender, ScrollWndEventArgs e);

		public event DrawHeaderNameEventHandler DrawHeaderName;
		public event DrawHeaderEventHandler DrawHeader;
		public event DrawDataNameEventHandler DrawDataName;
		public event DrawDataEventHandler DrawData;
		public event DrawFooterNameEventHandler DrawFooterName;
		public event DrawFooterEventHandler DrawFooter;
		public event GetRowRecordSetEventHandler GetRowRecordSet;
		public event CompareRowRecordEventHandler CompareRowRecord;
		public event GetColumnRecordSetEventHandler GetColumnRecordSet;
		public event CompareColumnRecordEventHandler CompareColumnRecord;
		/// <summary>
		/// Changing fires before, and Changed after, each position change and each record window
		/// reload.
		/// </summary>
		public event EventHandler DataPositionChanging;
		public event EventHandler DataPositionChanged;
		public event EventHandler RowIndexChanged;
		public event EventHandler ColumnIndexChanged;


		private System.ComponentModel.IContainer components;

		/// <summary>
		/// The standard bars serve finite axes and the DBScrollBar pair serves Unlimited axes;
		/// RecalcLayout keeps at most one bar of each pair visible.
		/// </summary>
		private System.Windows.Forms.VScrollBar vScrollBar;
		private System.Windows.Forms.HScrollBar hScrollBar;

		private DBScrollBar vDBScrollBar;
		private DBScrollBar hDBScrollBar;

		/// <summary>
		/// Pane rectangles built by RecalcLayout. OnPaint clips to them, and SetDataPos and
		/// SetViewRowRecord2 scroll pixels inside them.
		/// </summary>
		protected Rectangle headerNameRect;
		protected Rectangle headerRect;
		protected Rectangle dataNameRect;
		protected Rectangle dataRect;
		protected Rectangle footerNameRect;
		protected Rectangle footerRect;

		/// <summary>
		/// Records of the visible rows, with index 0 at the top row, kept about viewRowCount long
		/// by SetViewRowRecord2. GetRowRecord and SetRowRecord index into this list.
		/// </summary>
		private List<object> rowRecordList;
		private List<object> columnRecordList;
		/// <summary>
		/// Set for the whole of SetViewRowRecord2, including its handler calls and synchronous
		/// repaints, so a nested SetViewRowRecord returns 0 instead of reloading. The finally block
		/// clears it even when a handler throws.
		/// </summary>
		private bool busy;

		public ScrollWnd() : base() {
			// このメソッド呼び出しはデザイナーで必要です。
			InitializeComponent();

			// InitializeComponent() 呼び出しの後に初期化を追加します。
			headerHeight = 20;
			nameWidth = 200;
			dataUnitHeight = 10;
			dataUnitWidth = 100;
			footerHeight = 0;

			scrollBars = ScrollBars.Both;

			dataPos = new Point(0, 0);
			dataSize = new Size(100, 100);
			integralHeight = false;

			selectCursorType = CursorType.Row;

			// The bars become children so that RecalcLayout can position them over the client
			// area.
			hScrollBar.Parent = this;
			vScrollBar.Parent = this;
			hDBScrollBar.Parent = this;
			vDBScrollBar.Parent = this;
			// Both lists must exist before the first RecalcLayout, which ends in
			// SetViewRowRecord(SIZE).
			rowRecordList = new List<object>();
			columnRecordList = new List<object>();

			// UserPaint with AllPaintingInWmPaint skips the separate background erase, and
			// DoubleBuffer composes each paint off screen, so cells are drawn without flicker.
			this.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
			MouseWheel += new MouseEventHandler(ScrollWnd_MouseWheel);

		}

		// コントロールをクリーンアップする前に dispose により上書きしてください。
		protected override void Dispose( bool disposing ) {
			if( disposing ) {
				if( components != null ) {
					components.Dispose();
				}
				// The control created this font, so it releases it here.
				dataFont.Dispose();
			}
			base.Dispose( disposing );
		}

		protected override void OnPaint(PaintEventArgs pe) {
			Graphics g = pe.Graphics;
			Rectangle rect = pe.ClipRectangle;
			Console.WriteLine(rect.ToString());

			// Maps the clip rectangle to a half-open range of screen-relative cell indices; Right
			// and Bottom are exclusive, hence the minus one. Example: with nameWidth 200,
			// dataUnitWidth 100 and a clip from 350 to 520, ixBegin is 150/100 = 1 and ixEnd is
			// 319/100 + 1 = 4, so columns 1 to 3 are drawn.
			int ixBegin = (rect.Left - nameWidth) / dataUnitWidth;
			int ixEnd = (rect.Right - nameWidth - 1) / dataUnitWidth + 1;
			int iyBegin = (rect.Top - headerHeight) / dataUnitHeight;
			int iyEnd = (rect.Bottom - headerHeight - 1) / dataUnitHeight + 1;

			// A clip reaching into the name column or the header yields a zero or negative start,
			// because division truncates toward zero, so the start is clamped to 0.
			if(ixBegin < 0) {
				ixBegin = 0;
			}
			if(iyBegin < 0) {
				iyBegin = 0;
			}

			// Pixel position of the first drawn cell; the indices passed on add dataPos to become
			// absolute.
			int cx0 = nameWidth + ixBegin * dataUnitWidth;
			int cy0 = headerHeight + iyBegin * dataUnitHeight;

			// Each band is drawn only when the clip touches it, and SetClip keeps the partial
			// cells of one pane from painting over its neighbours.
			if(rect.Top < headerHeight) {
				if(rect.Left < nameWidth) {
					g.SetClip(this.headerNameRect);
					drawHeaderName(g, 0, 0, nameWidth, headerHeight);
				}
				if(rect.Right > nameWidth) {
					g.SetClip(this.headerRect);
					drawHeader(g, ixBegin + dataPos.X, ixEnd + dataPos.X, cx0, 0, dataUnitWidth, headerHeight);
				}
			}

			if(rect.Bottom > headerHeight && rect.Top < this.dataRect.Bottom) {
				if(rect.Left < nameWidth) {
					g.SetClip(this.dataNameRect);
					drawDataName(g, iyBegin + dataPos.Y, iyEnd + dataPos.Y, 0, cy0, nameWidth, dataUnitHeight);
				}
				if(rect.Right > nameWidth) {
					g.SetClip(this.dataRect);
					drawData(g, ixBegin + dataPos.X, iyBegin + dataPos.Y, ixEnd + dataPos.X, iyEnd + dataPos.Y, cx0, cy0, dataUnitWidth, dataUnitHeight);
				}
			}

			// Everything below the data pane belongs to the footer band, which is footerHeight
			// tall.
			if(rect.Bottom > this.dataRect.Bottom) {
				if(rect.Left < nameWidth) {
					g.SetClip(this.footerNameRect);
					drawFooterName(g, 0, this.footerNameRect.Top, nameWidth, footerHeight);
				}
				if(rect.Right > nameWidth) {
					g.SetClip(this.footerRect);
					drawFooter(g, ixBegin + dataPos.X, ixEnd + dataPos.X, cx0, this.footerRect.Top, dataUnitWidth, footerHeight);
				}
			}
			base.OnPaint(pe);
		}

		/// <summary>
		/// Any size change reruns the full layout, including the resize of the record window.
		/// </summary>
		private void ScrollWnd_Resize(object sender, EventArgs e) {
			RecalcLayout();
		}

		/// <summary>
		/// SetDataPos writes the clamped value back into the bar. That raises ValueChanged once
		/// more with an unchanged position, and the chain ends there.
		/// </summary>
		private void vScrollBar_ValueChanged(object sender, EventArgs e) {
			SetDataPos(new Point(dataPos.X, vScrollBar.Value));
		}

		private void hScrollBar_ValueChanged(object sender, EventArgs e) {
			SetDataPos(new Point(hScrollBar.Value, dataPos.Y));
		}

		/// <summary>
		/// Each button of the record bar becomes a window reload; Current re-centres the window on
		/// the selected record.
		/// </summary>
		private void vDBScrollBar_ButtonDown(object sender, ButtonDownEventArgs e) {
			switch(e.ButtonKind) {
			case DBScrollBar.ButtonKind.Top:
				SetViewRowRecord(SetViewRecordMode.TOP);
				break;
			case DBScrollBar.ButtonKind.PreviousLine:
				SetViewRowRecord(SetViewRecordMode.PREVLINE);
				break;
			case DBScrollBar.ButtonKind.PreviousPage:
				SetViewRowRecord(SetViewRecordMode.PREVPAGE);
				break;
			case DBScrollBar.ButtonKind.Current:
				SetViewRowRecord(SetViewRecordMode.HILITEMID);
				break;
			case DBScrollBar.ButtonKind.NextPage:
				SetViewRowRecord(SetViewRecordMode.NEXTPAGE);
				break;
			case DBScrollBar.ButtonKind.NetLine:
				SetViewRowRecord(SetViewRecordMode.NEXTLINE);
				break;
			case DBScrollBar.ButtonKind.Bottom:
				SetViewRowRecord(SetViewRecordMode.BOTTOM);
				break;
			}
		}

		private void hDBScrollBar_ButtonDown(object sender, ButtonDownEventArgs e) {
		}

		/// <summary>
		/// Only the row name pane (2) and the data pane (3) select. childIndex is the absolute
		/// column (-1 on the name pane) and cursorIndex the absolute row. Focus is taken so that
		/// arrow keys reach PreviewKeyDown.
		/// </summary>
		private void ScrollWnd_MouseDown(object sender, MouseEventArgs e) {
			int childIndex = 0;
			int cursorIndex = 0;
			Rectangle cursorRect = new Rectangle();

			int res = GetPointDataInfo(e.Location, ref childIndex, ref cursorIndex, ref cursorRect);
			if(res == 2 || res == 3) {
				SetSelect(childIndex, cursorIndex);
			}
			this.Focus();
		}

		/// <summary>
		/// Delta arrives in steps of 120 per notch, and a positive value moves toward the top or
		/// left. With Shift the columns scroll one per notch, so Delta 240 moves dataPos.X back
		/// two. In the index-scrolling branches a Delta below 120 truncates to no movement.
		/// </summary>
		private void ScrollWnd_MouseWheel(object sender, MouseEventArgs e) {
			if ((System.Windows.Forms.Control.ModifierKeys & Keys.Shift) == Keys.Shift) {
				int value = dataPos.X - e.Delta / 120;
				if (value < 0) {
					value = 0;
				}
				SetDataPos(new Point(value, dataPos.Y));
			} else if(vDBScrollBar.Visible) {
				if (e.Delta > 0) {
					for (int i = 0; i < e.Delta; i += 120) {
						SetViewRowRecord(SetViewRecordMode.PREVLINE);
					}
				} else {
					for (int i = 0; i > e.Delta; i -= 120) {
						SetViewRowRecord(SetViewRecordMode.NEXTLINE);
					}
				}
			} else {
				// Clamps only the lower end; SetDataPos clamps the upper end.
				int value = dataPos.Y - e.Delta / 120;
				if (value < 0) {
					value = 0;
				}
				SetDataPos(new Point(dataPos.X, value));
			}
		}

		/// <summary>
		/// Up moves one row, and PageUp repeats that single-row step fullRowCount times. With
		/// Unlimited height the index is recomputed from the record at each step. At the top row
		/// one earlier record is fetched, which shifts the window down and lets SetViewRowRecord
		/// raise the index to 1; the step then selects index 0 again. If no record comes back, the
		/// key handling stops.
		/// </summary>
		private void ScrollWnd_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e) {
			if (e.KeyCode == Keys.Up || e.KeyCode == Keys.PageUp) {
				for (int i = 0; i < (e.KeyCode == Keys.Up ? 1 : fullRowCount); i++) {
					if (dataSize.Height == ScrollWnd.Unlimited) {
						selectedRowIndex = GetRowRecordIndex(selectedRowRecord);
						if (selectedRowIndex == 0 && SetViewRowRecord(SetViewRecordMode.PREVLINE) != 1) {
							return;
						}
					}
					if (selectedRowIndex > 0) {
						// With Unlimited height the index must still lie inside the window before
						// SetSelect reads the record list.
						if (dataSize.Height != ScrollWnd.Unlimited || selectedRowIndex < rowRecordList.Count) {
							SetSelect(selectedColumnIndex, selectedRowIndex - 1);
						}
					}
				}
			}
			// Down mirrors Up. At or past the last whole row one record is fetched, the top record
			// drops out and the index falls by one, so the following +1 keeps the selection on the
			// same screen row. Example: with fullRowCount 9, index 8 becomes 7 after the fetch and
			// SetSelect moves it back to 8.
			if (e.KeyCode == Keys.Down || e.KeyCode == Keys.PageDown) {
				for (int i = 0; i < (e.KeyCode == Keys.Down ? 1 : fullRowCount); i++) {
					if (dataSize.Height == ScrollWnd.Unlimited) {
						selectedRowIndex = GetRowRecordIndex(selectedRowRecord);
						if (selectedRowIndex >= fullRowCount - 1 && SetViewRowRecord(SetViewRecordMode.NEXTLINE) != 1) {
							return;
						}
					}
					if (selectedRowIndex >= 0) {
						if (dataSize.Height != ScrollWnd.Unlimited || selectedRowIndex < rowRecordList.Count - 1) {
							SetSelect(selectedColumnIndex, selectedRowIndex + 1);
						}
					}
				}
			}
			// Left and Right step the column selection by one. With a finite width, index 0 bounds
			// Left here and SetSelect bounds Right at dataSize.Width.
			if (e.KeyCode == Keys.Left) {
				if (dataSize.Width == ScrollWnd.Unlimited) {
					selectedColumnIndex = GetColumnRecordIndex(selectedColumnRecord);
					if (selectedColumnIndex == 0) {
						if (SetViewColumnRecord(SetViewRecordMode.PREVLINE) != 1) {
							return;
						}
						selectedColumnIndex++;
					}
				}
				if (selectedColumnIndex > 0) {
					if (dataSize.Width != ScrollWnd.Unlimited || selectedColumnIndex < columnRecordList.Count) {
						SetSelect(selectedColumnIndex - 1, selectedRowIndex);
					}
				}
			}
			if (e.KeyCode == Keys.Right) {
				if (dataSize.Width == ScrollWnd.Unlimited) {
					selectedColumnIndex = GetColumnRecordIndex(selectedColumnRecord);
					if (selectedColumnIndex >= fullColumnCount - 1) {
						if (SetViewColumnRecord(SetViewRecordMode.NEXTLINE) != 1) {
							return;
						}
						selectedColumnIndex = fullColumnCount - 2;
					}
				}
				if (selectedColumnIndex >= 0) {
					if (dataSize.Width != ScrollWnd.Unlimited || selectedColumnIndex < columnRecordList.Count - 1) {
						SetSelect(selectedColumnIndex + 1, selectedRowIndex);
					}
				}
			}
		}

		/// <summary>
		/// The index is a position in the current window (0 is the top visible row), not an
		/// absolute row; outside the window the result is null.
		/// </summary>
		public object GetRowRecord(int index) {
			if (index >= 0 && index < rowRecordList.Count) {
				return (rowRecordList[index]);
			}
			return (null);
		}

		/// <summary>
		/// Replaces the entry without repainting; an index outside the window is ignored.
		/// </summary>
		public void SetRowRecord(int index, object record) {
			if (index >= 0 && index < rowRecordList.Count) {
				rowRecordList[index] = record;
			}
		}

		/// <summary>
		/// Index 0 on a non-empty window makes the current top record the selection and reloads the
		/// window with HILITETOP, starting from that record. Any other index drops the window from
		/// that position on, refills it after the last kept record, and repaints from that row to
		/// the bottom of the data pane. Example: a 10-row window with index 4 keeps rows 0 to 3,
		/// fetches up to 6 more, and invalidates rows 4 onward.
		/// </summary>
		public void InvalidateRecordList(int index) {
			if (index == 0 && rowRecordList.Count > 0) {
				selectedRowRecord = rowRecordList[0];
				SetViewRowRecord(SetViewRecordMode.HILITETOP);
			} else {
				if (rowRecordList.Count > index) {
					rowRecordList.RemoveRange(index, rowRecordList.Count - index);
				}
				SetViewRowRecord(SetViewRecordMode.SIZE);
				Rectangle rect = GetDataNameRect(index);
				// Widening to the full client and stretching to the pane bottom repaints every row
				// from the index on.
				rect.Width = this.ClientRectangle.Width;
				rect.Height = dataRect.Bottom - rect.Top;
				Invalidate(rect);
			}
		}

		/// <summary>
		/// Fills the rectangle, then draws a two-tone border: pen1 along the left and top, and pen2
		/// along the right and bottom one pixel inside, because Rectangle's Right and Bottom lie
		/// just outside the area. A caller-given pen array needs two entries, and the second may be
		/// null to reuse the first. Without an array, Raised draws light over dark, Sunken the
		/// reverse, and Flat plain black.
		/// </summary>
		public void DrawFrame(Graphics g, Rectangle rect, Brush brush, Pen[] pen, DrawFrameStyle style) {
			if (style == DrawFrameStyle.None) {
				return;
			}

			g.FillRectangle(brush, rect);

			Pen pen1 = null;
			Pen pen2 = null;
			if (pen != null) {
				pen1 = pen[0];
				pen2 = pen[1];
				if (pen2 == null) {
					pen2 = pen1;
				}
			} else {
				switch (style) {
				case DrawFrameStyle.Raised:
					pen1 = SystemPens.ControlLight;
					pen2 = SystemPens.ControlDark;
					break;
				case DrawFrameStyle.Sunken:
					pen1 = SystemPens.ControlDark;
					pen2 = SystemPens.ControlLight;
					break;
				case DrawFrameStyle.Flat:
					pen1 = Pens.Black;
					pen2 = Pens.Black;
					break;
				}
			}
			g.DrawLine(pen1, rect.Left, rect.Bottom, rect.Left, rect.Top);
			g.DrawLine(pen1, rect.Left, rect.Top, rect.Right, rect.Top);
			g.DrawLine(pen2, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
			g.DrawLine(pen2, rect.Right - 1, rect.Bottom - 1, rect.Left, rect.Bottom - 1);
		}

		public void DrawText(Graphics g, string text, Font font, Brush brush, RectangleF layoutRectangle, StringAlignment alignment, StringAlignment lineAlignment, bool even) {
			DrawText(g, text, font, brush, layoutRectangle, alignment, lineAlignment, even, false);
		}

		/// <summary>
		/// With even set and at least two characters, the text is spread so the first character
		/// starts at the left edge and the last ends at the right edge, ignoring alignment. Each
		/// character's natural offset is scaled by (layout width minus last width) divided by
		/// (natural width minus last width). Example: three 10-pixel characters in 100 pixels use
		/// the factor 90/20, so offsets 0, 10 and 20 become 0, 45 and 90.
		/// </summary>
		public void DrawText(Graphics g, string text, Font font, Brush brush, RectangleF layoutRectangle, StringAlignment alignment, StringAlignment lineAlignment, bool even, bool multiLine) {
			StringFormat sf = new StringFormat();
			sf.LineAlignment = lineAlignment;
			if (!even || text.Length < 2) {
				sf.Alignment = alignment;
				// LineLimit shows only whole lines; without multiLine, NoWrap also keeps the text
				// on one line.
				sf.FormatFlags = multiLine ? StringFormatFlags.LineLimit : (StringFormatFlags.LineLimit | StringFormatFlags.NoWrap);
				g.DrawString(text, font, brush, layoutRectangle, sf);
				return;
			}

			float[] cwidth = new float[text.Length];
			float allwidth = 0;
			int i;
			for (i = 0; i < text.Length; i++) {
				cwidth[i] = g.MeasureString(text.Substring(i, 1), font).Width;
				allwidth += cwidth[i];
			}
			sf.Alignment = StringAlignment.Near;
			RectangleF rect = layoutRectangle;
			float allwidth1 = layoutRectangle.Width - cwidth[text.Length - 1];
			float allwidth2 = allwidth - cwidth[text.Length - 1];
			float width = 0;
			for (i = 0; i < text.Length; i++) {
				rect.X = layoutRectangle.Left + width * allwidth1 / allwidth2;
				g.DrawString(text.Substring(i, 1), font, brush, rect, sf);
				width += cwidth[i];
			}
		}

		/// <summary>
		/// Draws each character in vertical layout and spaces their centres evenly, from half a
		/// line height below the top to half a line height above the bottom; chsize.Height is the
		/// single-line height of the whole text. Example: a layout height of 100, a line height of
		/// 12 and three characters give centres at 6, 50 and 94.
		/// </summary>
		public void DrawTextVerticalEven(Graphics g, string text, Font font, Brush brush, Rectangle layoutRectangle) {
			StringFormat sf = new StringFormat();
			sf.Alignment = StringAlignment.Center;
			sf.LineAlignment = StringAlignment.Center;
			sf.FormatFlags = StringFormatFlags.DirectionVertical;

			if (text.Length < 2) {
				g.DrawString(text, font, brush, layoutRectangle, sf);
				return;
			}

			SizeF chsize = g.MeasureString(text, font);

			for (int i = 0; i < text.Length; i++) {
				int cy = (int) (layoutRectangle.Top + chsize.Height / 2 + (layoutRectangle.Height - chsize.Height) * i / (text.Length - 1));
				Rectangle rect = new Rectangle(layoutRectangle.Left, cy - (int) (chsize.Height / 2), layoutRectangle.Width, (int) chsize.Height);
				g.DrawString(text.Substring(i, 1), font, brush, rect, sf);
			}
		}

		public void RedrawHeaderName() {
			Invalidate(GetHeaderNameRect());
		}

		/// <summary>
		/// The Redraw methods take absolute indices and invalidate that cell at its current
		/// position; a cell scrolled out of view maps outside the panes.
		/// </summary>
		public void RedrawHeader(int ix) {
			Invalidate(GetHeaderRect(ix));
		}

		public void RedrawDataName(int iy) {
			Invalidate(GetDataNameRect(iy));
		}

		public void RedrawData(int ix, int iy) {
			Invalidate(GetDataRect(ix, iy));
		}

		public void RedrawFooterName() {
			Invalidate(GetFooterNameRect());
		}

		public void RedrawFooter(int ix) {
			Invalidate(GetFooterRect(ix));
		}

		/// <summary>
		/// Invalidates the full-width strip of row iy, covering its name cell and all its data
		/// cells.
		/// </summary>
		public void RedrawRow(int iy) {
			Invalidate(new Rectangle(0, headerHeight + (iy - dataPos.Y) * dataUnitHeight, ClientRectangle.Width, dataUnitHeight));
		}

		public int GetPointPaneKind(Point point) {
			int childIndex = 0;
			int cursorIndex = 0;
			Rectangle cursorRect = new Rectangle();

			return (GetPointDataInfo(point, ref childIndex, ref cursorIndex, ref cursorRect));
		}

		/// <summary>
		/// Classifies a client point and returns absolute indices through x and y, with -1 where an
		/// axis does not apply. The results are 0 header name, 1 header, 2 row name, 3 data, 4
		/// footer name and 5 footer. A point in the data band outside both data panes, such as over
		/// the vertical bar, returns -1 and leaves the outputs untouched. Example: point (350, 47)
		/// with nameWidth 200, header 20, cells 100 by 10 and dataPos (2, 5) gives x 3, y 7 and
		/// result 3.
		/// </summary>
		public int GetPointDataInfo(Point point, ref int x, ref int y, ref Rectangle rect) {
			int ix = (point.X - nameWidth) / dataUnitWidth;
			int iy = (point.Y - headerHeight) / dataUnitHeight;

			if (point.Y < headerHeight) {
				if (point.X < nameWidth) {
					x = -1;
					y = -1;
					rect = GetHeaderNameRect();
					return (0);
				}
				x = ix + dataPos.X;
				y = -1;
				rect = GetHeaderRect(x);
				return (1);
			}
			if (point.Y < dataRect.Bottom) {
				if(!dataNameRect.Contains(point) && !dataRect.Contains(point)) {
					return -1;
				}
				if(point.X < nameWidth) {
					x = -1;
					y = iy + dataPos.Y;
					rect = GetDataNameRect(y);
					return (2);
				}
				x = ix + dataPos.X;
				y = iy + dataPos.Y;
				rect = GetDataRect(x, y);
				return (3);
			}
			// Every point at or below dataRect.Bottom counts as footer.
			if (point.X < nameWidth) {
				x = -1;
				y = -1;
				rect = GetFooterNameRect();
				return (4);
			}
			x = ix + dataPos.X;
			y = -1;
			rect = GetFooterRect(x);
			return (5);
		}

		/// <summary>
		/// Uses the whole-cell count of the data pane, and a target above or left of the view
		/// becomes the first visible cell. Example: with 9 whole rows, dataPos.Y 5 and y 15, 15 is
		/// at least 14, so dpos.Y becomes 15 − 9 + 1 = 7 and rows 7 to 15 are shown.
		/// </summary>
		public void EnsureVisible(int x, int y) {
            Point dpos = dataPos;
			if (x >= dpos.X + dataRect.Width / dataUnitWidth) {
				dpos.X = x - dataRect.Width / dataUnitWidth + 1;
			}
			if (x < dpos.X) {
				dpos.X = x;
			}
			if (y >= dpos.Y + dataRect.Height / dataUnitHeight) {
				dpos.Y = y - dataRect.Height / dataUnitHeight + 1;
			}
			if (y < dpos.Y) {
				dpos.Y = y;
			}
			if (dpos.X != dataPos.X || dpos.Y != dataPos.Y) {
				SetDataPos(dpos);
			}
		}

		/// <summary>
		/// Moves the selected record within the record window, fetching records when the move
		/// leaves it. Returns true when a record was selected or the window reloaded; other modes
		/// return false.
		/// </summary>
		public bool MoveSelectedRowRecord(SetViewRecordMode setMode) {
			if (setMode == SetViewRecordMode.PREVLINE || setMode == SetViewRecordMode.NEXTLINE) {
				selectedRowIndex = GetRowRecordIndex(selectedRowRecord);
				// A selection outside the window first reloads the window around it.
				// SetViewRowRecord recomputes the index, and -1 afterwards means the record could
				// not be placed.
				if (selectedRowIndex == -1) {
					SetViewRowRecord(SetViewRecordMode.HILITEMID);
					if (selectedRowIndex == -1) {
						return (false);
					}
				}
				// At or past the last whole row one line is fetched first, which normally shifts
				// the index down by one so the next record is inside the window.
				if (setMode == SetViewRecordMode.NEXTLINE) {
					if (selectedRowIndex >= fullRowCount - 1) {
						SetViewRowRecord(SetViewRecordMode.NEXTLINE);
					}
					if (selectedRowIndex >= 0 && selectedRowIndex < rowRecordList.Count - 1) {
						SetSelectedRowRecord(rowRecordList[selectedRowIndex + 1]);
						return (true);
					}
				} else {
					// At the top row one earlier record is fetched first; when one exists, the
					// index shifts to 1.
					if (selectedRowIndex == 0) {
						SetViewRowRecord(SetViewRecordMode.PREVLINE);
					}
					if (selectedRowIndex > 0 && selectedRowIndex < rowRecordList.Count) {
						SetSelectedRowRecord(rowRecordList[selectedRowIndex - 1]);
						return (true);
					}
				}
			}
			// After a successful reload from the start or the end, the first or last window entry
			// is selected; a positive result guarantees the list is not empty.
			if (setMode == SetViewRecordMode.TOP || setMode == SetViewRecordMode.BOTTOM) {
				if (SetViewRowRecord(setMode) > 0) {
					SetSelectedRowRecord(rowRecordList[(setMode == SetViewRecordMode.TOP) ? 0 : rowRecordList.Count - 1]);
					return (true);
				}
			}
			if (setMode == SetViewRecordMode.HILITETOP || setMode == SetViewRecordMode.HILITEMID) {
				if (SetViewRowRecord(setMode) > 0) {
					return (true);
				}
			}
			return (false);
		}

		public bool MoveSelectedColumnRecord(SetViewRecordMode setMode) {
			return (true);
		}

		/// <summary>
		/// Converts a rectangle in cell units, fractions allowed, to pixels at the current
		/// position; casts truncate toward zero. Example: (2.5, 7, 1, 2) with dataPos (2, 5),
		/// nameWidth 200, header 20 and cells 100 by 10 gives (250, 40, 100, 20).
		/// </summary>
		public Rectangle GetDrawRectangle(RectangleF unitRectangle) {
			return (new Rectangle(nameWidth + (int) ((unitRectangle.X - dataPos.X) * dataUnitWidth),
				headerHeight + (int) ((unitRectangle.Y - dataPos.Y) * dataUnitHeight),
				(int) (unitRectangle.Width * dataUnitWidth), (int) (unitRectangle.Height * dataUnitHeight)));
		}

		/// <summary>
		/// Setting ClientSize raises Resize, which reruns RecalcLayout.
		/// </summary>
		public void AdjustWindowSize(int dataWidth, int dataHeight, bool verticalScrollbar, bool horizontalScrollbar) {
			this.ClientSize = GetNeedSize(dataWidth, dataHeight, verticalScrollbar, horizontalScrollbar);
		}

		/// <summary>
		/// Assumes a bar on each axis that is Unlimited.
		/// </summary>
		public Size GetNeedSize(int dataWidth, int dataHeight) {
			return (GetNeedSize(dataWidth, dataHeight, dataSize.Height == Unlimited, dataSize.Width == Unlimited));
		}

		/// <summary>
		/// Zero counts fall back to DataSize, which on an Unlimited axis is int.MaxValue, so
		/// callers pass explicit counts there. Example: nameWidth 200 with five 100-pixel columns
		/// and a vertical bar gives 700 plus the system bar width.
		/// </summary>
		public Size GetNeedSize(int dataWidth, int dataHeight, bool verticalScrollbar, bool horizontalScrollbar) {
			if(dataWidth == 0) {
				dataWidth = dataSize.Width;
			}
			if(dataHeight == 0) {
				dataHeight = dataSize.Height;
			}
			int cx = nameWidth + dataUnitWidth * dataWidth;
			if (verticalScrollbar) {
				cx += SystemInformation.VerticalScrollBarWidth;
			}
			int cy = headerHeight + dataUnitHeight * dataHeight + footerHeight;
			if(horizontalScrollbar) {
				cy += SystemInformation.HorizontalScrollBarHeight;
			}
			return (new Size(cx, cy));
		}

		/// <summary>
		/// In design mode, or without a handler, a placeholder is painted: a sky-blue raised frame
		/// with a fixed label spread evenly. Otherwise the handler gets the pane rectangle with a
		/// zero offset.
		/// </summary>
		private void drawHeaderName(Graphics g, int cx, int cy, int width, int height) {
			if(DesignMode || DrawHeaderName == null) {
				DrawFrame(g, new Rectangle(cx, cy, width, height), Brushes.SkyBlue, null, DrawFrameStyle.Raised);
				DrawText(g, "項目", dataFont, Brushes.Black, new Rectangle(cx + 5, cy, width - 10, height), StringAlignment.Center, StringAlignment.Center, true);
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(0, 0);

				DrawHeaderName(this, e);
			}
		}

		/// <summary>
		/// DrawRange.X and Width give the first absolute column and the count, and DrawRect is the
		/// first cell's pixel rectangle. Offset.X is the pixel x where absolute column 0 would
		/// start, so column i lies at Offset.X + i × dataUnitWidth, which for i = bx equals cx.
		/// </summary>
		private void drawHeader(Graphics g, int bx, int ex, int cx, int cy, int width, int height) {
			if(DesignMode || DrawHeader == null) {
				for(int i = bx; i < ex; i++) {
					DrawFrame(g, new Rectangle(cx, cy, width, height), Brushes.SkyBlue, null, DrawFrameStyle.Raised);
					DrawText(g, string.Format("項目{0}", i), dataFont, Brushes.Black, new Rectangle(cx, cy, width, height), StringAlignment.Center, StringAlignment.Center, false);
					cx += width;
				}
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRange = new Rectangle(bx, 0, ex - bx, 0);
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(nameWidth - dataPos.X * dataUnitWidth, 0);

				DrawHeader(this, e);
			}
		}

		/// <summary>
		/// Same contract as the header, along rows: DrawRange.Y and Height name the rows, and
		/// Offset.Y is where absolute row 0 would start.
		/// </summary>
		private void drawDataName(Graphics g, int by, int ey, int cx, int cy, int width, int height) {
			if(DesignMode || DrawDataName == null) {
				for(int i = by; i < ey; i++) {
					DrawFrame(g, new Rectangle(cx, cy, width, height), Brushes.SkyBlue, null, DrawFrameStyle.Raised);
					DrawText(g, string.Format("名称{0}", i), dataFont, Brushes.Black, new Rectangle(cx + 5, cy, width - 10, height), StringAlignment.Center, StringAlignment.Center, true);
					cy += height;
				}
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRange = new Rectangle(0, by, 0, ey - by);
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(0, headerHeight - dataPos.Y * dataUnitHeight);

				DrawDataName(this, e);
			}
		}

		/// <summary>
		/// Combines both axes; the placeholder grid draws white raised cells labelled column,row
		/// and right-aligned.
		/// </summary>
		private void drawData(Graphics g, int bx, int by, int ex, int ey, int cx, int cy, int width, int height) {
			if(DesignMode || DrawData == null) {
				for(int i = by; i < ey; i++) {
					int cx2 = cx;
					for(int j = bx; j < ex; j++) {
						DrawFrame(g, new Rectangle(cx2, cy, width, height), Brushes.White, null, DrawFrameStyle.Raised);
						DrawText(g, string.Format("{0},{1}", j, i), dataFont, Brushes.Black, new Rectangle(cx2, cy, width, height), StringAlignment.Far, StringAlignment.Center, false);
						cx2 += width;
					}		
					cy += height;
				}
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRange = new Rectangle(bx, by, ex - bx, ey - by);
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(nameWidth - dataPos.X * dataUnitWidth, headerHeight - dataPos.Y * dataUnitHeight);

				DrawData(this, e);
			}
		}

		/// <summary>
		/// Offset.Y is the footer top, so handlers draw in client coordinates.
		/// </summary>
		private void drawFooterName(Graphics g, int cx, int cy, int width, int height) {
			if(DesignMode || DrawFooterName == null) {
				DrawFrame(g, new Rectangle(cx, cy, width, height), Brushes.SkyBlue, null, DrawFrameStyle.Raised);
				DrawText(g, "項目", dataFont, Brushes.Black, new Rectangle(cx + 5, cy, width - 10, height), StringAlignment.Center, StringAlignment.Center, true);
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(0, footerRect.Top);

				DrawFooterName(this, e);
			}
		}

		private void drawFooter(Graphics g, int bx, int ex, int cx, int cy, int width, int height) {
			if(DesignMode ||  DrawFooter == null) {
				for(int i = bx; i < ex; i++) {
					DrawFrame(g, new Rectangle(cx, cy, width, height), Brushes.SkyBlue, null, DrawFrameStyle.Raised);
					DrawText(g, string.Format("項目{0}", i), dataFont, Brushes.Black, new Rectangle(cx, cy, width, height), StringAlignment.Center, StringAlignment.Center, false);
					cx += width;
				}
			} else {
				ScrollWndEventArgs e = new ScrollWndEventArgs();
				e.Graphics = g;
				e.DrawRange = new Rectangle(bx, 0, ex - bx, 0);
				e.DrawRect = new Rectangle(cx, cy, width, height);
				e.Offset = new Point(nameWidth - dataPos.X * dataUnitWidth, footerRect.Top);

				DrawFooter(this, e);
			}
		}

		/// <summary>
		/// Clamps the current position to the new size first, then rebuilds the layout, which may
		/// reset and clamp the position again.
		/// </summary>
		private void SetDataSize(Size newDataSize) {
			dataSize = newDataSize;
			SetDataPos(dataPos);
			RecalcLayout();
		}

		/// <summary>
		/// Clamps against the whole cells of the current pane. The upper bound matches the largest
		/// value a ScrollBar reaches, Maximum − LargeChange + 1, as set in SetScrollInfo. Example:
		/// 100 rows with 9 whole rows visible allows Y up to 92.
		/// </summary>
		private void SetDataPos(Point newDataPos) {
			int viewColumnCount = dataRect.Width / dataUnitWidth;
			int viewRowCount = dataRect.Height / dataUnitHeight;

			if(newDataPos.X > dataSize.Width - viewColumnCount + 1) {
				newDataPos.X = dataSize.Width - viewColumnCount + 1;
			}
			if(newDataPos.X < 0) {
				newDataPos.X = 0;
			}
			if(newDataPos.Y > dataSize.Height - viewRowCount + 1) {
				newDataPos.Y = dataSize.Height - viewRowCount + 1;
			}
			if(newDataPos.Y < 0) {
				newDataPos.Y = 0;
			}

			// Changing fires once for any move, but Changed fires after each axis that moved, so a
			// diagonal move raises it twice.
			if(newDataPos.X != dataPos.X || newDataPos.Y != dataPos.Y) {
				if(DataPositionChanging != null) {
					DataPositionChanging(this, EventArgs.Empty);
				}
			}

			if(newDataPos.X != dataPos.X) {
				// Moving forward gives a negative amount, which shifts pixels left. Example: X
				// going from 3 to 5 with 100-pixel columns shifts header, data and footer 200
				// pixels left. dataPos is updated before Update, so the exposed strip paints with
				// the new position before the other axis scrolls.
				int amountX = (dataPos.X - newDataPos.X) * dataUnitWidth;
				ScrollArea(amountX, 0, headerRect, headerRect);
				ScrollArea(amountX, 0, dataRect, dataRect);
				ScrollArea(amountX, 0, footerRect, footerRect);
				dataPos.X = newDataPos.X;
				Update();
				if(scrollBars == ScrollBars.Horizontal || scrollBars == ScrollBars.Both) {
					if(dataSize.Width != ScrollWnd.Unlimited) {
						// Writing Value raises ValueChanged, which calls back here with an
						// unchanged position.
						hScrollBar.Value = dataPos.X;
					}
				}
				if(DataPositionChanged != null) {
					DataPositionChanged(this, EventArgs.Empty);
				}
			}
			if(newDataPos.Y != dataPos.Y) {
				int amountY = (dataPos.Y - newDataPos.Y) * dataUnitHeight;
				ScrollArea(0, amountY, dataNameRect, dataNameRect);
				ScrollArea(0, amountY, dataRect, dataRect);
				dataPos.Y = newDataPos.Y;
				Update();
				if(scrollBars == ScrollBars.Vertical || scrollBars == ScrollBars.Both) {
					if(dataSize.Height != ScrollWnd.Unlimited) {
						vScrollBar.Value = dataPos.Y;
					}
				}
				if(DataPositionChanged != null) {
					DataPositionChanged(this, EventArgs.Empty);
				}
			}
		}

		/// <summary>
		/// Rebuilds all pane rectangles from the client size, decides which bars are needed and
		/// places them. It then fixes the position and scroll ranges, repaints the strips whose
		/// place changed, and resizes the record window. rectRedraw keeps the old data pane for
		/// that repaint.
		/// </summary>
		private void RecalcLayout() {
			Rectangle rectRedraw = dataRect;
			Rectangle rectClient = ClientRectangle;
			int dataViewHeight = rectClient.Height - headerHeight - footerHeight;
			// Example: client height 300, header 20, footer 0, bar 17 and 10-pixel rows give 263,
			// rounded down to 260.
			if(integralHeight) {
				if(scrollBars == ScrollBars.Horizontal || scrollBars == ScrollBars.Both) {
					dataViewHeight -= SystemInformation.HorizontalScrollBarHeight;
				}
				dataViewHeight = dataViewHeight / dataUnitHeight * dataUnitHeight;
			}
			headerNameRect = new Rectangle(0, 0, nameWidth, headerHeight);
			headerRect = new Rectangle(nameWidth, 0, rectClient.Right - nameWidth, headerHeight);
			dataNameRect = new Rectangle(0, headerHeight, nameWidth, dataViewHeight);
			dataRect = new Rectangle(nameWidth, headerHeight, rectClient.Right - nameWidth, dataViewHeight);
			footerNameRect = new Rectangle(0, headerHeight + dataViewHeight, nameWidth, footerHeight);
			footerRect = new Rectangle(nameWidth, headerHeight + dataViewHeight, rectClient.Right - nameWidth, footerHeight);

			bool horizontalScrollbar = false;
			bool verticalScrollbar = false;
			int viewColumnCount;
			int viewRowCount;

			// A bar taken on one axis shrinks the other axis, which may then need its own bar, so
			// the check repeats. Each bar is added at most once, so at most three passes run.
			// Example: columns that fit exactly stop fitting once a vertical bar takes its width.
			for (; ; ) {
				viewColumnCount = dataRect.Width / dataUnitWidth;
				viewRowCount = dataRect.Height / dataUnitHeight;

				if(scrollBars == ScrollBars.Horizontal || scrollBars == ScrollBars.Both) {
					if(!horizontalScrollbar && viewColumnCount < dataSize.Width) {
						// With integralHeight the bar height was already subtracted above.
						if(!integralHeight) {
							dataNameRect.Height -= SystemInformation.HorizontalScrollBarHeight;
							dataRect.Height -= SystemInformation.HorizontalScrollBarHeight;
							footerNameRect.Y = dataRect.Bottom;
							footerRect.Y = dataRect.Bottom;
						}
						horizontalScrollbar = true;
						continue;
					}
				}
				if(scrollBars == ScrollBars.Vertical || scrollBars == ScrollBars.Both) {
					if(!verticalScrollbar && viewRowCount < dataSize.Height) {
						dataRect.Width -= SystemInformation.VerticalScrollBarWidth;
						verticalScrollbar = true;
						continue;
					}
				}
				break;
			}

			// The horizontal bar sits under the footer and the vertical bar right of the data
			// pane, both sized to the data pane.
			if(dataSize.Width != ScrollWnd.Unlimited) {
				hScrollBar.Location = new Point(dataRect.Left, footerRect.Bottom);
				hScrollBar.Size = new Size(dataRect.Width, SystemInformation.HorizontalScrollBarHeight);
				hScrollBar.Visible = horizontalScrollbar;
				hDBScrollBar.Visible = false;
			} else {
				hDBScrollBar.Location = new Point(dataRect.Left, footerRect.Bottom);
				hDBScrollBar.Size = new Size(dataRect.Width, SystemInformation.HorizontalScrollBarHeight);
				hDBScrollBar.Visible = horizontalScrollbar;
				hScrollBar.Visible = false;
			}
			if(dataSize.Height != ScrollWnd.Unlimited) {
				vScrollBar.Location = new Point(dataRect.Right, dataRect.Top);
				vScrollBar.Size = new Size(SystemInformation.VerticalScrollBarWidth, dataRect.Height);
				vScrollBar.Visible = verticalScrollbar;
				vDBScrollBar.Visible = false;
			} else {
				vDBScrollBar.Location = new Point(dataRect.Right, dataRect.Top);
				vDBScrollBar.Size = new Size(SystemInformation.VerticalScrollBarWidth, dataRect.Height);
				vDBScrollBar.Visible = verticalScrollbar;
				vScrollBar.Visible = false;
			}

			// An axis that no longer scrolls returns to position 0.
			Point newDataPos = dataPos;
			if(!horizontalScrollbar) {
				newDataPos.X = 0;
			}
			if(!verticalScrollbar) {
				newDataPos.Y = 0;
			}
			if(newDataPos.X != dataPos.X || newDataPos.Y != dataPos.Y) {
				SetDataPos(newDataPos);
			}
			SetScrollInfo();
			// A shrinking data pane repaints from its new bottom down and a growing one from its
			// old bottom, so the footer and bar area redraw in their new place.
			if(dataRect.Bottom < rectRedraw.Bottom) {
				Invalidate(new Rectangle(0, dataRect.Bottom, ClientSize.Width, ClientSize.Height - dataRect.Bottom));
			}
			if(dataRect.Bottom > rectRedraw.Bottom) {
				Invalidate(new Rectangle(0, rectRedraw.Bottom, ClientSize.Width, ClientSize.Height - rectRedraw.Bottom));
			}
			this.viewRowCount = (dataNameRect.Height - 1) / dataUnitHeight + 1;
			fullRowCount = dataRect.Height / dataUnitHeight;
			this.viewColumnCount = (headerRect.Width - 1) / dataUnitWidth + 1;
			fullColumnCount = dataRect.Width / dataUnitWidth;
			// Grows or trims the record window to the new viewRowCount; without a GetRowRecordSet
			// handler this does nothing.
			SetViewRowRecord(SetViewRecordMode.SIZE);
		}

		private Rectangle GetHeaderNameRect() {
			return (new Rectangle(0, 0, nameWidth, headerHeight));
		}

		/// <summary>
		/// These helpers map absolute indices to pixels at the current position. An off-view index
		/// gives a rectangle outside the pane, which Invalidate simply clips.
		/// </summary>
		private Rectangle GetHeaderRect(int ix) {
			return (new Rectangle(nameWidth + (ix - dataPos.X) * dataUnitWidth, 0, dataUnitWidth, headerHeight));
		}

		private Rectangle GetDataNameRect(int iy) {
			return (new Rectangle(0, headerHeight + (iy - dataPos.Y) * dataUnitHeight, nameWidth, dataUnitHeight));
		}

		private Rectangle GetDataRect(int ix, int iy) {
			return (new Rectangle(nameWidth + (ix - dataPos.X) * dataUnitWidth, headerHeight + (iy - dataPos.Y) * dataUnitHeight, dataUnitWidth, dataUnitHeight));
		}

		private Rectangle GetFooterNameRect() {
			return (new Rectangle(0, footerNameRect.Top, nameWidth, footerHeight));
		}

		private Rectangle GetFooterRect(int ix) {
			return (new Rectangle(nameWidth + (ix - dataPos.X) * dataUnitWidth, footerRect.Top, dataUnitWidth, footerHeight));
		}

		/// <summary>
		/// Runs the branches selected by selectCursorType, where an index of -1 clears that axis.
		/// An index outside the range, or outside the window on an Unlimited axis, returns from the
		/// whole method, so in Both mode a rejected row also leaves the column unchanged. A changed
		/// selection invalidates the full-width row or full-height column strips and raises
		/// RowIndexChanged or ColumnIndexChanged.
		/// </summary>
		private void SetSelect(int columnIndex, int rowIndex) {
			int previousRowIndex;
			Rectangle rect;
			if(selectCursorType == CursorType.Row || selectCursorType == CursorType.Both)
			{
				if(rowIndex < -1 || rowIndex >= dataSize.Height)
				{
					return;
				}
				previousRowIndex = this.selectedRowIndex;
				// The previous index is recomputed from the record, since the window may have
				// moved after the index was stored.
				if (dataSize.Height == Unlimited) {
					if (rowIndex >= rowRecordList.Count) {
						return;
					}
					previousRowIndex = GetRowRecordIndex(selectedRowRecord);
					this.selectedRowIndex = rowIndex;
					selectedRowRecord = (rowIndex == -1) ? null : rowRecordList[this.selectedRowIndex];
				} else {
					this.selectedRowIndex = rowIndex;
					// A finite axis keeps the index absolute and scrolls it into view on that axis
					// only.
					EnsureVisible(dataPos.X, this.selectedRowIndex);
				}
				if(this.selectedRowIndex != previousRowIndex) {
					if(previousRowIndex != -1) {
						rect = GetDataNameRect(previousRowIndex);
						rect.Width = this.ClientRectangle.Width;
						Invalidate(rect);
					}
					if(this.SelectedRowIndex != -1) {
						rect = GetDataNameRect(SelectedRowIndex);
						rect.Width = this.ClientRectangle.Width;
						Invalidate(rect);
					}
					if(RowIndexChanged != null) {
						RowIndexChanged(this, EventArgs.Empty);
					}
				}
			}
			if(selectCursorType == CursorType.Column || selectCursorType == CursorType.Both) {
				if(columnIndex < -1 || columnIndex >= dataSize.Width) {
					return;
				}
				int previousColumnIndex = this.selectedColumnIndex;
				if (dataSize.Width == Unlimited) {
					if (columnIndex >= columnRecordList.Count) {
						return;
					}
					previousColumnIndex = GetColumnRecordIndex(selectedColumnRecord);
					this.selectedColumnIndex = columnIndex;
					selectedColumnRecord = (columnIndex == -1) ? null : columnRecordList[this.selectedColumnIndex];
				} else {
					this.selectedColumnIndex = columnIndex;
					EnsureVisible(columnIndex, dataPos.Y);
				}
				if(this.selectedColumnIndex != previousColumnIndex) {
					if(previousColumnIndex != -1) {
						rect = GetHeaderRect(previousColumnIndex);
						rect.Height = this.ClientRectangle.Height;
						Invalidate(rect);
					}
					if(this.SelectedColumnIndex != -1) {
						rect = GetHeaderRect(SelectedColumnIndex);
						rect.Height = this.ClientRectangle.Height;
						Invalidate(rect);
					}
					if(ColumnIndexChanged != null) {
						ColumnIndexChanged(this, EventArgs.Empty);
					}		
				}
			}
			// The Cell branch raises no event and repaints only the old and the new cell.
			if(selectCursorType == CursorType.Cell) {
				if(rowIndex < -1 || rowIndex >= dataSize.Height || columnIndex < -1 || columnIndex >= dataSize.Width) {
					return;
				}
				int oldSelectedRowIndex = this.selectedRowIndex;
				int oldSelectedColumnIndex = this.selectedColumnIndex;
				this.selectedRowIndex = rowIndex;
				this.selectedColumnIndex = columnIndex;
				if(oldSelectedColumnIndex != -1 && oldSelectedRowIndex != -1) {
					RedrawData(oldSelectedColumnIndex, oldSelectedRowIndex);
				}
				if(this.selectedColumnIndex != -1 && this.selectedRowIndex != -1) {
					EnsureVisible(this.selectedColumnIndex, this.selectedRowIndex);
					RedrawData(this.selectedColumnIndex, this.selectedRowIndex);
				}
			}
		}

		/// <summary>
		/// Invalidates the old row strip, stores the record and recomputes the index, which is -1
		/// when the record is outside the window; no RowIndexChanged is raised.
		/// </summary>
		private void SetSelectedRowRecord(object newRecord) {
			int oldSelectedRowIndex = GetRowRecordIndex(selectedRowRecord);
			Rectangle rect;
			if (oldSelectedRowIndex != -1) {
				rect = GetDataNameRect(oldSelectedRowIndex);
				rect.Width = this.ClientRectangle.Width;
				Invalidate(rect);
			}
			selectedRowRecord = newRecord;
			selectedRowIndex = GetRowRecordIndex(selectedRowRecord);
			if (this.SelectedRowIndex != -1) {
				rect = GetDataNameRect(SelectedRowIndex);
				rect.Width = this.ClientRectangle.Width;
				Invalidate(rect);
			}
		}

		private void SetSelectedRowIndex(int index) {
			Rectangle rect;
			if (this.selectedRowIndex != -1) {
				rect = GetDataNameRect(selectedRowIndex);
				rect.Width = this.ClientRectangle.Width;
				Invalidate(rect);
			}
			selectedRowIndex = index;
			if (this.SelectedRowIndex != -1) {
				rect = GetDataNameRect(SelectedRowIndex);
				rect.Width = this.ClientRectangle.Width;
				Invalidate(rect);
			}
		}

		/// <summary>
		/// Same as the row version, using full-height column strips.
		/// </summary>
		private void SetSelectedColumnRecord(object newRecord) {
			int oldSelectedColumnIndex = GetColumnRecordIndex(selectedColumnRecord);
			Rectangle rect;
			if (oldSelectedColumnIndex != -1) {
				rect = GetHeaderRect(oldSelectedColumnIndex);
				rect.Height = this.ClientRectangle.Height;
				Invalidate(rect);
			}
			selectedColumnRecord = newRecord;
			selectedColumnIndex = GetColumnRecordIndex(selectedColumnRecord);
			if (this.SelectedColumnIndex != -1) {
				rect = GetHeaderRect(SelectedColumnIndex);
				rect.Height = this.ClientRectangle.Height;
				Invalidate(rect);
			}
		}

		private void SetSelectedColumnIndex(int index) {
			Rectangle rect;
			if (this.SelectedColumnIndex != -1) {
				rect = GetHeaderRect(SelectedColumnIndex);
				rect.Height = this.ClientRectangle.Height;
				Invalidate(rect);
			}
			selectedColumnIndex = index;
			if (this.SelectedColumnIndex != -1) {
				rect = GetHeaderRect(SelectedColumnIndex);
				rect.Height = this.ClientRectangle.Height;
				Invalidate(rect);
			}
		}

		/// <summary>
		/// Linear search with CompareRowRecord in which the first match wins. A null record returns
		/// -1 without calling the handler, which must be subscribed whenever the window is
		/// non-empty.
		/// </summary>
		private int GetRowRecordIndex(object record) {
			if(record == null) {
				return -1;
			}
			ScrollWndEventArgs e = new ScrollWndEventArgs();
			e.Record = record;
			for(int i = 0; i < rowRecordList.Count; i++) {
				e.Record2 = rowRecordList[i];
				if(CompareRowRecord(this, e) == 0) {
					return (i);
				}
			}
			return -1;
		}

		private int GetColumnRecordIndex(object record) {
			if(record == null) {
				return -1;
			}
			ScrollWndEventArgs e = new ScrollWndEventArgs();
			e.Record = record;
			for(int i = 0; i < columnRecordList.Count; i++) {
				e.Record2 = columnRecordList[i];
				if(CompareColumnRecord(this, e) == 0) {
					return (i);
				}
			}
			return -1; 
		}

		/// <summary>
		/// A collapsed pane is skipped. Maximum is the data size and LargeChange the whole visible
		/// count, so the reachable maximum equals the clamp in SetDataPos. Writing Value re-enters
		/// SetDataPos with an unchanged position.
		/// </summary>
		private void SetScrollInfo() {
			if(dataRect.Width <= 0 || dataRect.Height <= 0) {
				return;
			}
			int viewColumnCount = dataRect.Width / dataUnitWidth;
			int viewRowCount = dataRect.Height / dataUnitHeight;
			if(dataSize.Width != ScrollWnd.Unlimited) {
				hScrollBar.Minimum = 0;
				hScrollBar.Maximum = dataSize.Width;
				hScrollBar.LargeChange = viewColumnCount;
				hScrollBar.Value = dataPos.X;
			}
			if(dataSize.Height != ScrollWnd.Unlimited) {
				vScrollBar.Minimum = 0;
				vScrollBar.Maximum = dataSize.Height;
				vScrollBar.LargeChange = viewRowCount;
				vScrollBar.Value = dataPos.Y;
			}
		}

		/// <summary>
		/// At every call the scroll and clip rectangles are the same pane, so pixels never move
		/// across pane borders.
		/// </summary>
		private void ScrollArea(int XAmount, int YAmount, Rectangle scrollRect, Rectangle clipRect) {
			RECT rc1;
			rc1.left = scrollRect.Left;
			rc1.top = scrollRect.Top;
			rc1.right = scrollRect.Right;
			rc1.bottom = scrollRect.Bottom;
			RECT rc2;
			rc2.left = clipRect.Left;
			rc2.top = clipRect.Top;
			rc2.right = clipRect.Right;
			rc2.bottom = clipRect.Bottom;
			ScrollWindow(Handle, XAmount, YAmount, ref rc1, ref rc2);
		}

		/// <summary>
		/// Returns the number of records fetched, or 0 without a handler, while busy, or on error.
		/// The window has moved, so selectedRowIndex is re-derived from the selected record, and
		/// the position events bracket the reload.
		/// </summary>
		private int SetViewRowRecord(SetViewRecordMode setMode) {
			if(GetRowRecordSet == null || busy) {
				return 0;
			}
			if(DataPositionChanging != null) {
				DataPositionChanging(this, EventArgs.Empty);
			}
			int res = SetViewRowRecord2(setMode);
			selectedRowIndex = GetRowRecordIndex(selectedRowRecord);
			if(DataPositionChanged != null) {
				DataPositionChanged(this, EventArgs.Empty);
			}
			return (res);
		}

		private int SetViewRowRecord2(SetViewRecordMode setMode) {
			try {
				busy = true;

				List<object> recordList;
				ScrollWndEventArgs e = new ScrollWndEventArgs();

				// Fetches records before the top row. Each is inserted at the top, the bottom
				// entry beyond viewRowCount is dropped, and both row panes shift down one row and
				// repaint at once. An empty window falls through to BOTTOM.
				if(setMode == SetViewRecordMode.PREVLINE || setMode == SetViewRecordMode.PREVPAGE) {
					if(rowRecordList.Count > 0) {
						e.openMode = OpenSqlDataReaderMode.LT;
						e.Record = rowRecordList[0];
						e.RecordCount = (setMode == SetViewRecordMode.PREVLINE) ? 1 : fullRowCount;

						recordList = GetRowRecordSet(this, e);
						for(int i = 0; i < recordList.Count; i++) {
							rowRecordList.Insert(0, recordList[i]);
							if(rowRecordList.Count > viewRowCount) {
								rowRecordList.RemoveAt(rowRecordList.Count - 1);
							}
							ScrollArea(0, dataUnitHeight, dataNameRect, dataNameRect);
							ScrollArea(0, dataUnitHeight, dataRect, dataRect);
							Update();
						}
						return (recordList.Count);
                    } else {
						setMode = SetViewRecordMode.BOTTOM;
					}
				}
				// Records after the last row are appended one by one while the top entry is
				// dropped and the panes shift up one row. An empty window falls through to TOP.
				if(setMode == SetViewRecordMode.NEXTPAGE || setMode == SetViewRecordMode.NEXTLINE) {
					if(rowRecordList.Count > 0) {
						e.openMode = OpenSqlDataReaderMode.GT;
						e.Record = rowRecordList[rowRecordList.Count - 1];
						e.RecordCount = (setMode == SetViewRecordMode.NEXTLINE) ? 1 : fullRowCount;

						recordList = GetRowRecordSet(this, e);
						for(int i = 0; i < recordList.Count; i++) {
							rowRecordList.Add(recordList[i]);
							rowRecordList.RemoveAt(0);
							ScrollArea(0, -dataUnitHeight, dataNameRect, dataNameRect);
							ScrollArea(0, -dataUnitHeight, dataRect, dataRect);
							Update();
						}
						// When fewer records come back than asked for, rows keep dropping off the
						// top while more than two remain. Example: NEXTPAGE asking for 9 with 3
						// returned and 10 rows leaves 4 rows; NEXTLINE at the end still drops one
						// row.
						for(int i = recordList.Count; i < e.RecordCount && rowRecordList.Count > 2; i++) {
							rowRecordList.RemoveAt(0);
							ScrollArea(0, -dataUnitHeight, dataNameRect, dataNameRect);
							ScrollArea(0, -dataUnitHeight, dataRect, dataRect);
							Update();
						}
						return (recordList.Count);
                    } else {
						setMode = SetViewRecordMode.TOP;
					}
				}
				// Brings the window to viewRowCount by trimming it or by fetching the shortfall
				// after the last record. An empty window clears the selection and reloads from the
				// top with a null anchor.
				if(setMode == SetViewRecordMode.SIZE) {
					if(rowRecordList.Count > 0) {
						if(rowRecordList.Count == viewRowCount) {
							return (0);
                        }
						if(rowRecordList.Count > viewRowCount) {
							rowRecordList.RemoveRange(viewRowCount, rowRecordList.Count - viewRowCount);
							return (0);
                        } else {
							e.openMode = OpenSqlDataReaderMode.GT;
							e.RecordCount = viewRowCount - rowRecordList.Count;
							e.Record = rowRecordList[rowRecordList.Count - 1];
							recordList = GetRowRecordSet(this, e);
							for(int i = 0; i < recordList.Count; i++) {
								rowRecordList.Add(recordList[i]);
							}
							return (recordList.Count);
						}
                    } else {
						SetSelectedRowRecord(null);
						setMode = SetViewRecordMode.HILITETOP;
					}
				}
				// Full reloads: TOP asks for the first viewRowCount records, and BOTTOM for the
				// last viewRowCount − 2 when more than two rows fit, leaving at least two rows
				// blank below the last record. The other two modes fetch from the selected record.
				if(setMode == SetViewRecordMode.TOP || setMode == SetViewRecordMode.HILITEMID || setMode == SetViewRecordMode.BOTTOM || setMode == SetViewRecordMode.HILITETOP) {
					if(setMode == SetViewRecordMode.TOP || setMode == SetViewRecordMode.BOTTOM) {
						if(setMode == SetViewRecordMode.TOP) {
							e.openMode = OpenSqlDataReaderMode.ASCALL;
							e.RecordCount = viewRowCount;
						} else {
							e.openMode = OpenSqlDataReaderMode.DESCALL;
							e.RecordCount = (viewRowCount > 2) ? viewRowCount - 2 : viewRowCount;
						}
						recordList = GetRowRecordSet(this, e);
					} else {
						object highLightRecord = selectedRowRecord;
						// HILITEMID first asks for half a window at or before the selection and
						// uses the last returned record as the top anchor. The selection then
						// lands near the middle when that record is the farthest one up.
						if(setMode == SetViewRecordMode.HILITEMID) {
							e.openMode = OpenSqlDataReaderMode.LE;
							e.Record = selectedRowRecord;
							e.RecordCount = viewRowCount / 2;
							recordList = GetRowRecordSet(this, e);
							if(recordList.Count > 0) {
								highLightRecord = recordList[recordList.Count - 1];
							}
						}
						e.openMode = OpenSqlDataReaderMode.GE;
						e.Record = highLightRecord;
						e.RecordCount = viewRowCount;
						recordList = GetRowRecordSet(this, e);
						// An anchor past the end gives nothing, so the last window is shown
						// instead.
						if(recordList.Count == 0) {
							e.openMode = OpenSqlDataReaderMode.DESCALL;
							e.RecordCount = viewRowCount;
							recordList = GetRowRecordSet(this, e);
						}
					}
					rowRecordList.Clear();
					// With no records, the selection record is kept, its index becomes -1 and the
					// whole control repaints.
					if(recordList.Count == 0) {
						SetSelectedRowRecord(selectedRowRecord);
						Invalidate();
						return (0);
                    }
					// highLightRecord2 advances to the current record while the previous candidate
					// compares below the selection. Example: with ascending rows r0 to r5,
					// selection r3 and null ordering first, the candidate becomes r0, r1, r2, then
					// r3, and stays there because r3 compares equal. A missing selection ends on
					// the first larger record, or on the last row if all are smaller.
					object highLightRecord2 = null;
					for(int i = 0; i < recordList.Count; i++) {
						// DESCALL results arrive reversed and are flipped into top-to-bottom
						// order.
						object record = recordList[(e.openMode != OpenSqlDataReaderMode.DESCALL) ? i : recordList.Count - 1 - i];
						rowRecordList.Add(record);
						e.Record = highLightRecord2;
						e.Record2 = selectedRowRecord;
						if(CompareRowRecord(this, e) < 0) {
							highLightRecord2 = record;
						}
					}
					// Only the highlight modes move the selection; TOP and BOTTOM keep it.
					if(setMode == SetViewRecordMode.HILITEMID || setMode == SetViewRecordMode.HILITETOP) {
						SetSelectedRowRecord(highLightRecord2);
					}
					Invalidate();
					return (recordList.Count);
                }

				return (0);
			} 
			catch(Exception) {
				return (0);
			} 
			finally {
				busy = false;
			}
			
		}

		private int SetViewColumnRecord(SetViewRecordMode setMode) {
			if(GetColumnRecordSet == null || busy) {
				return (0);
			}
			return (0);
		}

		/// <summary>
		/// Creates the four bars, leaves the record bars hidden at zero size, and wires the scroll,
		/// key, mouse-down and resize handlers. RecalcLayout later sets the real sizes and
		/// visibility.
		/// </summary>
		private void InitializeComponent()
		{
			this.vScrollBar = new System.Windows.Forms.VScrollBar();
			this.hScrollBar = new System.Windows.Forms.HScrollBar();
			this.vDBScrollBar = new DBScrollBar();
			this.hDBScrollBar = new DBScrollBar();
			this.SuspendLayout();
			// 
			// vScrollBar
			// 
			this.vScrollBar.Location = new System.Drawing.Point(0, 0);
			this.vScrollBar.Name = "vScrollBar";
			this.vScrollBar.Size = new System.Drawing.Size(17, 80);
			this.vScrollBar.TabIndex = 0;
			this.vScrollBar.ValueChanged += new System.EventHandler(this.vScrollBar_ValueChanged);
			// 
			// hScrollBar
			// 
			this.hScrollBar.Location = new System.Drawing.Point(0, 0);
			this.hScrollBar.Name = "hScrollBar";
			this.hScrollBar.Size = new System.Drawing.Size(80, 17);
			this.hScrollBar.TabIndex = 0;
			this.hScrollBar.ValueChanged += new System.EventHandler(this.hScrollBar_ValueChanged);
			// 
			// vDBScrollBar
			// 
			this.vDBScrollBar.Location = new System.Drawing.Point(0, 0);
			this.vDBScrollBar.Name = "vDBScrollBar";
			this.vDBScrollBar.Size = new System.Drawing.Size(0, 0);
			this.vDBScrollBar.TabIndex = 0;
			this.vDBScrollBar.Text = "dbScrollBar1";
			this.vDBScrollBar.Visible = false;
			this.vDBScrollBar.ButtonDown += new DBScrollBar.ButtonDownEventHandler(this.vDBScrollBar_ButtonDown);
			// 
			// hDBScrollBar
			// 
			this.hDBScrollBar.Location = new System.Drawing.Point(0, 0);
			this.hDBScrollBar.Name = "hDBScrollBar";
			this.hDBScrollBar.Size = new System.Drawing.Size(0, 0);
			this.hDBScrollBar.TabIndex = 0;
			this.hDBScrollBar.Text = "dbScrollBar1";
			this.hDBScrollBar.ButtonDown += new DBScrollBar.ButtonDownEventHandler(this.hDBScrollBar_ButtonDown);
			// 
			// ScrollWnd
			//
			this.PreviewKeyDown += new PreviewKeyDownEventHandler(this.ScrollWnd_PreviewKeyDown);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ScrollWnd_MouseDown);
			this.Resize += new System.EventHandler(this.ScrollWnd_Resize);
			this.ResumeLayout(false);
		}
	}
}
