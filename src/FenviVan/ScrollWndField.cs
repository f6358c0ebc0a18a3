using System.Collections.Generic;
using System.Drawing;

namespace FenviVan {
	/// <summary>
	/// ScrollWndクラスで使用するフィールドを管理するクラスです。
	/// </summary>
	public class ScrollWndField {
		/// <summary>フィールド情報の記録用クラス</summary>
		public class FIELDINFO {
			public string Option;
			public double X;
			public double Y;
			public double Width;
			public double Height;
			public double Left;
			public double Top;
			public double Right;
			public double Bottom;
			public string Text;
			public bool Visible;
			public RectangleF FrameUnitRect;
			public RectangleF TextUnitRect;
			public Rectangle FrameRect;
			public Rectangle TextRect;
		}

		private int unitWidth;
		private int unitHeight;
		private List<FIELDINFO> nameTitleFields = new List<FIELDINFO>();
		private List<FIELDINFO> dataTitleFields = new List<FIELDINFO>();
		private List<FIELDINFO> nameFields = new List<FIELDINFO>();
		private List<FIELDINFO> dataFields = new List<FIELDINFO>();
		private List<FIELDINFO> nameFooterFields = new List<FIELDINFO>();
		private List<FIELDINFO> dataFooterFields = new List<FIELDINFO>();

		/// <summary>
		/// ScrollWndFieldクラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="unitWidth">印刷単位の横幅</param>
		/// <param name="unitHeight">印刷単位の縦幅（1行の高さ）</param>
		public ScrollWndField(int unitWidth, int unitHeight) {
			// Sizes of one layout unit in pixels. Every unit value is multiplied by these, so zero
			// collapses all rectangles.
			this.unitWidth = unitWidth;
			this.unitHeight = unitHeight;
		}

		/// <summary>
		/// 名称ブロックのタイトルフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> NameTitleFields { get { return this.nameTitleFields; } }

		/// <summary>
		/// データブロックのタイトルフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> DataTitleFields { get { return this.dataTitleFields; } }

		/// <summary>
		/// 名称ブロックのフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> NameFields { get { return this.nameFields; } }

		/// <summary>
		/// データブロックのフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> DataFields { get { return this.dataFields; } }

		/// <summary>
		/// 名称ブロックのフッターフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> NameFooterFields { get { return this.nameFooterFields; } }

		/// <summary>
		/// データブロックのフッターフィールドを取得します。
		/// </summary>
		public List<FIELDINFO> DataFooterFields { get { return this.dataFooterFields; } }

		/// <summary>
		/// 名称ブロックの幅を取得します。
		/// </summary>
		public int NameWidth {
			get {
				// Takes the right edge of the last visible field, not the largest right edge. The
				// block width is only correct when that field ends furthest right. The value is 0
				// when no field is visible or before RecalcLayout has run.
				for (int index = this.nameFields.Count - 1; index >= 0; index--) {
					FIELDINFO info = this.nameFields[index];
					if (info.Visible) {
						return info.FrameRect.Right;
					}
				}
				return 0;
			}
		}

		/// <summary>
		/// データブロックの幅を取得します。
		/// </summary>
		public int DataWidth {
			get {
				// Same rule as NameWidth, applied to the data fields.
				for (int index = this.dataFields.Count - 1; index >= 0; index--) {
					FIELDINFO info = this.dataFields[index];
					if (info.Visible) {
						return info.FrameRect.Right;
					}
				}
				return 0;
			}
		}
		
		/// <summary>
		/// 名称ブロックのタイトルフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddNameTitleField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.nameTitleFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// データブロックのタイトルフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddDataTitleField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.dataTitleFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// 名称ブロックのフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddNameField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.nameFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// データブロックのフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddDataField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.dataFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// 名称ブロックのフッターフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddNameFooterField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.nameFooterFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// データブロックのフッターフィールドを表示するフィールド情報を追加します。
		/// </summary>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		public void AddDataFooterField(string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			AddField(this.dataFooterFields, option, x, y, width, height, left, top, right, bottom, text, visible);
		}

		/// <summary>
		/// 配置情報をもとにフィールドの表示位置を再計算します。
		/// </summary>
		public void RecalcLayout() {
			// Each list is laid out on its own. An "H" or "V" base is only looked up inside the
			// same list.
			RecalcLayout(this.nameTitleFields);
			RecalcLayout(this.dataTitleFields);
			RecalcLayout(this.nameFields);
			RecalcLayout(this.dataFields);
			RecalcLayout(this.nameFooterFields);
			RecalcLayout(this.dataFooterFields);
		}

		/// <summary>
		/// フィールド情報を追加します。
		/// </summary>
		/// <param name="drawFields">追加フィールド情報の配列</param>
		/// <param name="option">オフセット位置の配置方法オプション</param>
		/// <param name="x">水平オフセット位置</param>
		/// <param name="y">垂直オフセット位置</param>
		/// <param name="width">大きさから小数点単位の水平幅</param>
		/// <param name="height">大きさから小数点単位の垂直幅</param>
		/// <param name="left">左余白</param>
		/// <param name="top">上余白</param>
		/// <param name="right">右余白</param>
		/// <param name="bottom">下余白</param>
		/// <param name="text">文字列</param>
		/// <param name="visible">印刷時に表示するかどうか</param>
		private void AddField(List<FIELDINFO> drawFields, string option, double x, double y, double width, double height, double left, double top, double right, double bottom, string text, bool visible) {
			FIELDINFO field = new FIELDINFO();
			field.Option = option;
			field.X = x;
			field.Y = y;
			field.Width = width;
			field.Height = height;
			field.Left = left;
			field.Top = top;
			field.Right = right;
			field.Bottom = bottom;
			field.Text = text;
			field.Visible = visible;
			// Rectangles stay empty until RecalcLayout runs. Fields added after a layout have no
			// size until the next RecalcLayout.
			field.FrameRect = new Rectangle();
			field.TextRect = new Rectangle();

			drawFields.Add(field);
		}

		/// <summary>
		/// フィールド位置情報を再計算します。
		/// </summary>
		/// <param name="drawFields">フィールド情報の配列</param>
		private void RecalcLayout(List<FIELDINFO> drawFields) {
			// Fields must be processed in ascending order so each base field is placed before the
			// fields that refer to it.
			for (int index = 0; index < drawFields.Count; index++) {
				FIELDINFO field = drawFields[index];
				//--- 表示属性の設定に従って矩形を配置する
				if (field.Visible) {
					field.FrameUnitRect.X = (float)field.X;
					field.FrameUnitRect.Y = (float)field.Y;
					// Options starting with "H" or "V" place the field relative to a base field.
					// "H" puts it to the right of the base, sharing its top. "V" puts it below the
					// base, sharing its left. X and Y then act as extra offsets in units. Option
					// must not be null, or StartsWith throws.
					if (field.Option.StartsWith("H") || field.Option.StartsWith("V")) {
						FIELDINFO baseField = null;
						// A bare "H" or "V" uses the nearest earlier visible field as its base. If
						// there is none, X and Y are used as absolute positions.
						if (field.Option.Length == 1) {
							for (int fi = index - 1; fi >= 0; fi--) {
								if (drawFields[fi].Visible) {
									baseField = drawFields[fi];
									break;
								}
							}
						} else {
							// "H3" or "V3" names the third field in this list, counted from one. A
							// suffix that is not an integer makes int.Parse throw.
							int fi = int.Parse(field.Option.Substring(1)) - 1;
							// The base must come earlier in the list, because fields are laid out
							// in list order and only earlier rectangles are already final. A base
							// that is out of range, later or hidden is ignored, and the offsets
							// stay absolute.
							if (fi >= 0 && fi < index && drawFields[fi].Visible) {
								baseField = drawFields[fi];
							}
						}
						if (baseField != null) {
							if (field.Option.StartsWith("H")) {
								// Example with "H", X=0.5: if the base frame is X=1, Width=3, this
								// frame starts at 0.5+4 = 4.5 units.
								field.FrameUnitRect.X += baseField.FrameUnitRect.Right;
								field.FrameUnitRect.Y += baseField.FrameUnitRect.Top;
							} else {
								field.FrameUnitRect.X += baseField.FrameUnitRect.Left;
								field.FrameUnitRect.Y += baseField.FrameUnitRect.Bottom;
							}
						}
					}

					//--- 矩形情報を設定する
					field.FrameUnitRect.Width = (float)field.Width;
					field.FrameUnitRect.Height = (float)field.Height;
					// Unit values are scaled to pixels and truncated toward zero. For example, 4.5
					// units at unitWidth 10 gives X 45, and 0.25 units gives X 2.
					field.FrameRect.X = (int)(field.FrameUnitRect.X * this.unitWidth);
					field.FrameRect.Y = (int)(field.FrameUnitRect.Y * this.unitHeight);
					field.FrameRect.Width = (int)(field.FrameUnitRect.Width * this.unitWidth);
					field.FrameRect.Height = (int)(field.FrameUnitRect.Height * this.unitHeight);
					// The text rectangle is the frame inset by the Left, Top, Right and Bottom
					// margins, all in units. If the margins together exceed the frame size, the
					// text width or height goes negative.
					field.TextUnitRect.X = (float)(field.FrameUnitRect.X + field.Left);
					field.TextUnitRect.Y = (float)(field.FrameUnitRect.Y + field.Top);
					field.TextUnitRect.Width = (float)(field.FrameUnitRect.Width - (field.Left + field.Right));
					field.TextUnitRect.Height = (float)(field.FrameUnitRect.Height - (field.Top + field.Bottom));
					field.TextRect.X = (int)(field.TextUnitRect.X * this.unitWidth);
					field.TextRect.Y = (int)(field.TextUnitRect.Y * this.unitHeight);
					field.TextRect.Width = (int)(field.TextUnitRect.Width * this.unitWidth);
					field.TextRect.Height = (int)(field.TextUnitRect.Height * this.unitHeight);
				}
			}
		}
	}
}
