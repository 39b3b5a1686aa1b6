using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		フォントリストクラス
	/// </summary>
	/// <remarks>
	/// 帳票・文書の使用フォント表です。テキストは CxFont.FontNo でこの表のフォントを指します。
	/// </remarks>
	public class CxFontList : IEnumerable
	{
		/// <summary>
		/// フォント(CxFont)の一覧
		/// </summary>
		private ArrayList list;

		/// <summary>
		/// フォント作成に使うシステムフォント
		/// </summary>
		private CxSystemFont systemFont;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CxFontList()
		{
			list = new ArrayList();
			systemFont = null;
		}

		/// <summary>
		/// システムフォントからフォントを作成するフォントリストのコンストラクタ
		/// </summary>
		/// <param name="systemFont">システムフォント</param>
		public CxFontList(CxSystemFont systemFont)
		{
			list = new ArrayList();
			this.systemFont = systemFont;
		}

		/// <summary>
		/// 指定した名前のフォント(無い場合は null)
		/// </summary>
		public CxFont this[string fontName]
		{
			get
			{
				foreach (CxFont font in list)
				{
					if (font.Name == fontName)
					{
						return font;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// フォントの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// フォントを末尾に追加する
		/// </summary>
		public void Add(CxFont font)
		{
			list.Add(font);
		}

		/// <summary>
		/// 指定したフォント番号のフォントを返す
		/// </summary>
		/// <param name="fontNo">フォント番号</param>
		/// <returns>無い場合は null</returns>
		public CxFont GetCxFont(long fontNo)
		{
			foreach (CxFont font in list)
			{
				if (font.FontNo == fontNo)
				{
					return font;
				}
			}
			return null;
		}

		/// <summary>
		/// インストールされているフォントから CxFont を作成する(リストへは追加しない)
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <returns>システムに無いフォントの場合は null</returns>
		public CxFont CreateCxFont(string fontName)
		{
			if (systemFont == null)
			{
				systemFont = new CxSystemFont();
			}
			return systemFont.GetCxFont(fontName);
		}

		/// <summary>
		/// 全てのフォントを取り除く
		/// </summary>
		internal void Clear()
		{
			list.Clear();
		}

		/// <summary>
		/// 列挙子を返す
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return list.GetEnumerator();
		}
	}
}
