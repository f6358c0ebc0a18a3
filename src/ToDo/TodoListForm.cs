using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FenviVan;

namespace Todo
{
	/// <summary>
	/// ToDo一覧: shows TodoData.TodoRecList in a ScrollWnd that pages the list as records
	/// (Unlimited rows). A double-click or Enter opens TodoDialog, which edits the list through the
	/// public members here.
	/// </summary>
	public class TodoListForm : Form
	{
		private static readonly string[] StateNames = { "未着手", "処理中", "処理済", "中止" };

		private ScrollWnd scrollWnd;
		private ScrollWndField fields;
		private Font listFont;

		public TodoListForm()
		{
			listFont = ApplicationFont.CreateFixedPitchFont(Font);
			// Title fields and data fields are added in matching order, because DrawRow picks data
			// text by position: field 0 shows the note and any other field shows the state.
			fields = new ScrollWndField(8, 20);
			fields.AddNameTitleField("", 0, 0, 18, 1, 0.5, 0, 0.5, 0, "予定日", true);
			fields.AddDataTitleField("", 0, 0, 44, 1, 0.5, 0, 0.5, 0, "すること", true);
			fields.AddDataTitleField("H", 0, 0, 8, 1, 0.5, 0, 0.5, 0, "状態", true);
			fields.AddNameField("", 0, 0, 18, 1, 0.5, 0, 0.5, 0, null, true);
			fields.AddDataField("", 0, 0, 44, 1, 0.5, 0, 0.5, 0, null, true);
			fields.AddDataField("H", 0, 0, 8, 1, 0.5, 0, 0.5, 0, null, true);
			// Must run before NameWidth and DataWidth are read below.
			fields.RecalcLayout();

			scrollWnd = new ScrollWnd();
			scrollWnd.Dock = DockStyle.Fill;
			scrollWnd.ScrollBars = ScrollBars.Vertical;
			scrollWnd.HeaderHeight = 20;
			scrollWnd.DataUnitHeight = 20;
			scrollWnd.NameWidth = fields.NameWidth;
			scrollWnd.DataUnitWidth = fields.DataWidth;
			scrollWnd.GetRowRecordSet += scrollWnd_GetRowRecordSet;
			scrollWnd.CompareRowRecord += scrollWnd_CompareRowRecord;
			scrollWnd.DrawHeaderName += (s, e) => DrawRow(e.Graphics, fields.NameTitleFields, e.DrawRect.Location, null, false);
			scrollWnd.DrawHeader += (s, e) => DrawRow(e.Graphics, fields.DataTitleFields, e.DrawRect.Location, null, false);
			scrollWnd.DrawDataName += (s, e) => DrawRows(e, fields.NameFields);
			scrollWnd.DrawData += (s, e) => DrawRows(e, fields.DataFields);
			scrollWnd.DoubleClick += (s, e) => OpenDialog();
			scrollWnd.DataSize = new Size(1, ScrollWnd.Unlimited);

			Text = "ToDo一覧";
			KeyPreview = true;
			KeyDown += TodoListForm_KeyDown;
			ClientSize = scrollWnd.GetNeedSize(1, 15);
			StartPosition = FormStartPosition.CenterScreen;
			Controls.Add(scrollWnd);
		}

		/// <summary>
		/// The selected todo's index in TodoData.TodoRecList, -1 for none.
		/// </summary>
		public int SelectedRowIndex
		{
			// A missing selection or a record no longer in the list gives -1.
			get { return TodoData.TodoRecList.IndexOf(scrollWnd.SelectedRowRecord as TODOREC); }
		}

		public bool HasPreviousRecord()
		{
			// -1 is not greater than 0, so no separate check is needed.
			return SelectedRowIndex > 0;
		}

		public bool HasNextRecord()
		{
			int index = SelectedRowIndex;
			// Without the -1 check, no selection on a list of 3 would give -1 < 2 and report a
			// next record.
			return index != -1 && index < TodoData.TodoRecList.Count - 1;
		}

		public bool MoveSelectedRecord(SetViewRecordMode mode)
		{
			return scrollWnd.MoveSelectedRowRecord(mode);
		}

		public void InsertRecord(TODOREC todoRec)
		{
			TodoData.TodoRecList.Add(todoRec);
			ShowRecord(todoRec);
		}

		public void UpdateRecord(TODOREC todoRec)
		{
			int index = SelectedRowIndex;
			// compDate is not edited in the dialog, so it is kept from the replaced record. A
			// selection is required, because index -1 would throw.
			todoRec.compDate = TodoData.TodoRecList[index].compDate;
			TodoData.TodoRecList[index] = todoRec;
			ShowRecord(todoRec);
		}

		/// <summary>
		/// Asks, then removes the selected todo; the one after it (or before it, at the end) is
		/// selected next.
		/// </summary>
		public bool DeleteRecord()
		{
			int index = SelectedRowIndex;
			if (index == -1 || ApplicationMessage.ConfirmExecution("このTodoを削除しますか？", MessageBoxButtons.YesNo) != DialogResult.Yes)
			{
				return false;
			}
			List<TODOREC> list = TodoData.TodoRecList;
			list.RemoveAt(index);
			// For example, deleting index 2 of 3 leaves Count 2 and selects index 1. Deleting
			// index 0 selects the record that moved into index 0.
			ShowRecord(list.Count == 0 ? null : list[Math.Min(index, list.Count - 1)]);
			return true;
		}

		/// <summary>
		/// Marks the list changed, selects the record and reloads the rows around it.
		/// </summary>
		private void ShowRecord(TODOREC todoRec)
		{
			TodoData.Modified = true;
			// The selection is set before the move so that the move starts from this record.
			scrollWnd.SelectedRowRecord = todoRec;
			scrollWnd.MoveSelectedRowRecord(SetViewRecordMode.HILITEMID);
			scrollWnd.Invalidate();
		}

		private void OpenDialog()
		{
			// 1 is the dialog's edit mode; the dialog itself falls back to insert mode when
			// nothing is selected.
			using (TodoDialog dlg = new TodoDialog(1, this))
			{
				dlg.ShowDialog(this);
			}
		}

		private void TodoListForm_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return)
			{
				OpenDialog();
				e.Handled = true;
			}
		}

		/// <summary>
		/// Pages TodoData.TodoRecList by list position for the ScrollWnd.
		/// </summary>
		private List<object> scrollWnd_GetRowRecordSet(object sender, ScrollWndEventArgs e)
		{
			List<TODOREC> list = TodoData.TodoRecList;
			// The anchor's position, or -1 when the anchor is null or not in the list.
			int at = list.IndexOf(e.Record as TODOREC);
			IEnumerable<int> indexes;
			switch (e.openMode)
			{
			// For example, with 5 records and at = 2: ASCALL gives 0..4, DESCALL 4..0, LT 1,0, LE
			// 2,1,0, GT 3,4, and any other mode 2,3,4. With at = -1, LT and LE give nothing, while
			// GT and the default give the whole list.
			case OpenSqlDataReaderMode.ASCALL:
				indexes = Enumerable.Range(0, list.Count);
				break;
			case OpenSqlDataReaderMode.DESCALL:
				indexes = Enumerable.Range(0, list.Count).Reverse();
				break;
			case OpenSqlDataReaderMode.LT:
				indexes = Enumerable.Range(0, Math.Max(at, 0)).Reverse();
				break;
			case OpenSqlDataReaderMode.LE:
				indexes = Enumerable.Range(0, at + 1).Reverse();
				break;
			case OpenSqlDataReaderMode.GT:
				indexes = Enumerable.Range(at + 1, list.Count - at - 1);
				break;
			default:
				indexes = Enumerable.Range(Math.Max(at, 0), list.Count - Math.Max(at, 0));
				break;
			}
			// RecordCount caps the page size.
			return indexes.Take(e.RecordCount).Select(i => (object)list[i]).ToList();
		}

		private int scrollWnd_CompareRowRecord(object sender, ScrollWndEventArgs e)
		{
			// A record not in the list gets -1 and sorts before every listed record.
			return TodoData.TodoRecList.IndexOf(e.Record as TODOREC).CompareTo(TodoData.TodoRecList.IndexOf(e.Record2 as TODOREC));
		}

		private void DrawRows(ScrollWndEventArgs e, List<ScrollWndField.FIELDINFO> rowFields)
		{
			for (int row = e.DrawRange.Top; row < e.DrawRange.Bottom; row++)
			{
				TODOREC todoRec = scrollWnd.GetRowRecord(row) as TODOREC;
				// Rows with no record are left undrawn.
				if (todoRec != null)
				{
					// For example, row 3 starts at Offset.Y + 3 × 20 with the unit height of 20
					// set above.
					Point origin = new Point(e.DrawRect.X, e.Offset.Y + row * scrollWnd.DataUnitHeight);
					DrawRow(e.Graphics, rowFields, origin, todoRec, todoRec == scrollWnd.SelectedRowRecord);
				}
			}
		}

		private void DrawRow(Graphics g, List<ScrollWndField.FIELDINFO> rowFields, Point origin, TODOREC todoRec, bool selected)
		{
			// A null record means a header row, drawn sky blue with a raised frame; the selected
			// row uses the system highlight.
			Brush back = todoRec == null ? Brushes.SkyBlue : selected ? SystemBrushes.Highlight : Brushes.White;
			Brush fore = selected ? SystemBrushes.HighlightText : Brushes.Black;
			for (int i = 0; i < rowFields.Count; i++)
			{
				ScrollWndField.FIELDINFO field = rowFields[i];
				string text = field.Text;
				if (todoRec != null)
				{
					// Name fields show the due date, data field 0 shows the note, and the other
					// data field shows the state name.
					text = (rowFields == fields.NameFields) ? todoRec.todoDate.ToString("yyyy/MM/dd HH:mm")
						: (i == 0) ? todoRec.todoNote : StateNames[todoRec.state];
				}
				Rectangle frame = field.FrameRect;
				frame.Offset(origin);
				Rectangle textRect = field.TextRect;
				textRect.Offset(origin);
				scrollWnd.DrawFrame(g, frame, back, null, todoRec == null ? DrawFrameStyle.Raised : DrawFrameStyle.Flat);
				// The name and data fields were created with null text, and a note can be null, so
				// null becomes an empty string.
				scrollWnd.DrawText(g, text ?? "", listFont, fore, textRect, StringAlignment.Near, StringAlignment.Center, false);
			}
		}
	}
}
