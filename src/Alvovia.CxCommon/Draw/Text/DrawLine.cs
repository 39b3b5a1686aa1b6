/*
 * A mutable value type pairing a start point and an end point, both set by its constructor.
 */
using	System.Drawing;

namespace Alvovia.CxCommon.Draw.Text
{
	/// <summary>
	/// 文字列を変換バッファに描画するときの
	/// 表示位置を指定する線の情報を保持します
	/// </summary>
	internal struct DrawLine
	{
		public	Point	startPos;
		public	Point	endPos;

		public	DrawLine(Point st,Point ed)
		{
			startPos	= st;
			endPos		= ed;
		}
	}
}
