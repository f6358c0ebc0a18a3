using System;
using System.Drawing;

namespace FenviVan {
	/// <summary>
	/// ScrollWndクラスのイベント引数です。
	/// </summary>
	public class ScrollWndEventArgs : EventArgs {
		/// <summary>
		/// SqlDataReaderオブジェクトを取得する方法を取得または取得または設定します。
		/// </summary>
		/// <remarks>GetRecordEventハンドラ以外では使用しません。</remarks>
		public OpenSqlDataReaderMode openMode;

		/// <summary>
		/// 明細データのレコードを取得または設定します。
		/// </summary>
		/// <remarks>GetRecordEventハンドラでは、明細データのレコードを設定します。ItemMeasureUnitKeyEventハンドラでは、明細データのレコードを取得します。</remarks>
		public object Record;

		/// <summary>
		/// 明細データの未描画部分のレコードを取得または設定します。
		/// </summary>
		/// <remarks>GetRecordEventハンドラを使用しいます。</remarks>
		public object Record2;

		/// <summary>
		/// 明細データの表示対象となる予定のレコード数を取得または設定します。
		/// </summary>
		/// <remarks>GetRecordEventハンドラを使用しいます。</remarks>
		public int RecordCount;

		/// <summary>
		/// PaintItemイベントハンドラで使用するグラフィック オブジェクトを取得します。
		/// </summary>
		/// <remarks>PaintItemイベントハンドラで使用します。</remarks>
		public Graphics Graphics;

		/// <summary>
		/// 明細データで表示する範囲を取得します。
		/// </summary>
		/// <remarks>PaintItemイベントハンドラで使用します。</remarks>
		public Rectangle DrawRange;

		/// <summary>
		/// 明細データを表示する矩形の範囲を取得します。
		/// </summary>
		/// <remarks>PaintItemイベントハンドラで使用します。</remarks>
		public Rectangle DrawRect;

		/// <summary>
		/// 明細データを表示する矩形の範囲を現在の表示領域や折り返しを考慮した実際のオフセット位置を取得します。
		/// </summary>
		/// <remarks>PaintItemイベントハンドラで使用します。</remarks>
		public Point Offset;
	}
}
