/*
 * Holds one text font set: three Font references and the metrics used with them. Copies share the
 * same Font objects, so disposing one affects every copy.
 */
using System.Drawing;

namespace Alvovia.CxCommon.Draw.Text
{
	/// <summary>
	/// テキスト描画フォント
	/// </summary>
	internal struct TextFont
	{
		public Font textFont;
		public Font calcFont;
		public Font realFont;
		public float baseLineOffset;
		public float widthScale;
		public bool verticalFont;
		public int calcFontHeight;
	}
}
