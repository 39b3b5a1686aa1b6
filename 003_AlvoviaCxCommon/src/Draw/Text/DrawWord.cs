// SKELETON: bodies to be written (area E)
using System;
using System.Drawing;

namespace Alvovia.CxCommon.Draw.Text
{
	/// <summary>
	///		描画単語クラス
	/// </summary>
	internal class DrawWord
	{
		public string word;
		public Font font;
		public uint code;
		public float x;
		public float y;
		public float width;
		public float hight;
		public float offset;
		public bool zenFontFlg;
		public bool extCharFlg;
		public void SetDrawWord(string word, Font font, float baseLineOffset, int zenFlag) { throw new NotImplementedException(); }
	}
}
