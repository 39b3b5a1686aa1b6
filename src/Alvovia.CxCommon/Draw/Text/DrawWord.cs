using System;
using System.Drawing;

namespace Alvovia.CxCommon.Draw.Text
{
	/// <summary>
	///		描画単語クラス
	/// </summary>
	/// <remarks>
	/// テキストを配置するときの１単語(同じフォントで続けて描く文字の並び)です。
	/// 座標・大きさはレイアウト計算で後から設定されます。
	/// </remarks>
	internal class DrawWord
	{
		/// <summary>文字列</summary>
		public string word;
		/// <summary>描画フォント</summary>
		public Font font;
		/// <summary>先頭文字の文字コード(外字判定用)</summary>
		public uint code;
		/// <summary>X座標</summary>
		public float x;
		/// <summary>Y座標</summary>
		public float y;
		/// <summary>幅</summary>
		public float width;
		/// <summary>高さ</summary>
		public float hight;
		/// <summary>ベースラインまでのオフセット</summary>
		public float offset;
		/// <summary>全角フォントで描くか</summary>
		public bool zenFontFlg;
		/// <summary>外字か</summary>
		public bool extCharFlg;

		/// <summary>
		/// 単語の文字列とフォントを設定する
		/// </summary>
		/// <param name="word">文字列</param>
		/// <param name="font">描画フォント</param>
		/// <param name="baseLineOffset">ベースラインまでのオフセット</param>
		/// <param name="zenFlag">全角フォントの場合は 0 以外</param>
		public void SetDrawWord(string word, Font font, float baseLineOffset, int zenFlag)
		{
			this.word = word;
			this.font = font;
			this.offset = baseLineOffset;
			this.zenFontFlg = (zenFlag != 0);
			this.code = (word != null && word.Length > 0) ? (uint)word[0] : 0;
		}
	}
}
