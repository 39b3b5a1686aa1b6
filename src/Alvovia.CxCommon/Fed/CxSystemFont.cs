using System;
using System.Drawing;
using System.Drawing.Text;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		システムフォントクラス
	/// </summary>
	/// <remarks>
	/// システムにインストールされているフォントから CxFont を作ります。
	/// 名前の先頭の '@' は縦書き用の指定で、フォントの検索では除いて扱います。
	/// </remarks>
	public class CxSystemFont : IDisposable
	{
		/// <summary>
		/// インストールされているフォント
		/// </summary>
		private InstalledFontCollection fonts;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CxSystemFont()
		{
			fonts = new InstalledFontCollection();
		}

		/// <summary>
		/// 指定した名前のフォントの CxFont を作成する
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <returns>インストールされていないフォントの場合は null</returns>
		public CxFont GetCxFont(string fontName)
		{
			string faceName = fontName.TrimStart('@');
			foreach (FontFamily family in fonts.Families)
			{
				if (string.Compare(family.Name, faceName, StringComparison.OrdinalIgnoreCase) == 0)
				{
					return CreateCxFont(fontName);
				}
			}
			return null;
		}

		/// <summary>
		/// インストールされている全フォントの CxFont を返す
		/// </summary>
		public CxFont[] GetFontList()
		{
			FontFamily[] families = fonts.Families;
			CxFont[] fontList = new CxFont[families.Length];
			for (int i = 0; i < families.Length; i++)
			{
				fontList[i] = CreateCxFont(families[i].Name);
			}
			return fontList;
		}

		/// <summary>
		/// フォント名から CxFont を作成する
		/// </summary>
		private CxFont CreateCxFont(string fontName)
		{
			CxFont font = new CxFont();
			font.Name = fontName;
			font.FontType = EmFontType.TrueType;
			return font;
		}

		/// <summary>
		/// 解放
		/// </summary>
		public void Dispose()
		{
			fonts.Dispose();
		}
	}
}
