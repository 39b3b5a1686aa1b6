/*
 * Caches the resources that PDF page content refers to, so each is created only once. Patterns are
 * reused by type, and gradation patterns by type plus gradation data; fonts are reused by name and
 * style. The first pattern creates a shared ProcSet object that every pattern refers to, and only
 * non-gradation patterns create the color space object. Fonts listed in the control's embedding
 * table get their glyphs prepared and a six-letter name prefix.
 */
using System;
using System.Collections;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDFのリソース情報
	/// </summary>
	internal class PdfResource
	{
		/// <summary>制御クラス</summary>
		private PdfControl control;
		/// <summary>カラースペースのリソースオブジェクト</summary>
		private SimpleObject colorSpace;
		/// <summary>パタンのリソースオブジェクト</summary>
		private SimpleObject patternRes;
		/// <summary>パタン情報</summary>
		private ArrayList patternList = new ArrayList();
		/// <summary>フォント情報定義</summary>
		private struct FONT_ENTRY
		{
			public string		fontName;
			public int			style;
			public PdfFont		pdfFont;
		};
		/// <summary>フォント情報</summary>
		private ArrayList fontList = new ArrayList();
		/// <summary>フォントベース名（アルファベット部分)</summary>
		private string fontName1 = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";

		/// <summary>フォントベース名(アルファベット部分)の第１アルファベットIndex</summary>
		private int fontIndex1;
		/// <summary>フォントベース名(アルファベット部分)の第２アルファベットIndex</summary>
		private int fontIndex2;
		/// <summary>パタンリソース個数</summary>
		private int patternCnt;
		/// <summary>フォントリソース個数</summary>
		private int fontCnt;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="pdfControl">制御クラス</param>
		public PdfResource(PdfControl pdfControl)
		{
			this.control = pdfControl;
		}
		
		/// <summary>
		/// デストラクタ
		/// </summary>
		~PdfResource()
		{
			// The finalizer clears both lists; Close can also be called earlier.
			this.Close();
		}

		/// <summary>
		/// 終了処理
		/// </summary>
		public void Close()
		{
			patternList.Clear();
			fontList.Clear();
		}
		
		/// <summary>
		/// パタンの作成
		/// </summary>
		/// <param name="type">パタンのタイプ</param>
		/// <returns>paternクラス</returns>
		public CPattern GetPattern(int type)
		{
			foreach(CPattern pattern in patternList)
			{
				if(pattern.Type == type)
					return pattern;
			}

			// patternCnt numbers new patterns in creation order, starting at 0.
			CPattern newPattern = new CPattern(control, type, patternCnt++);
			// Only this overload creates the color space object, so GetColorSpace returns null
			// until a plain pattern has been requested.
			if(colorSpace == null)
			{
				colorSpace = new SimpleObject(control);
				colorSpace.Body = "[/Pattern /DeviceRGB]";
			}
			if(patternRes == null)
			{
				patternRes = new SimpleObject(control);
				patternRes.Body = "<< /ProcSet [/PDF] >>";
			}
			newPattern.SetResource(patternRes.GetObjectNo());
			patternList.Add(newPattern);
			return newPattern;
		}

		/// <summary>
		/// パタンの作成
		/// </summary>
		/// <param name="type">パタンのタイプ</param>
		/// <returns>paternクラス</returns>
		public CPattern GetPattern(int type, GradationData gd)
		{
			foreach(CPattern pattern in patternList)
			{
				// GradationData.Equals decides reuse, so two equal gradations share one pattern
				// object.
				if(pattern.Type == type && pattern.GraData.Equals(gd))
					return pattern;
			}

			CPattern newPattern = new CPattern(control, type, patternCnt++);
			if(patternRes == null)
			{
				patternRes = new SimpleObject(control);
				patternRes.Body = "<< /ProcSet [/PDF] >>";
			}
			newPattern.SetResource(patternRes.GetObjectNo());
			newPattern.SetGradationData(gd);
			patternList.Add(newPattern);
			return newPattern;
		}

		/// <summary>
		/// カラースペースオブジェクトの取得
		/// </summary>
		/// <returns>カラースペースオブジェクト</returns>
		public PdfObject GetColorSpace()
		{
			return colorSpace;
		}

		/// <summary>
		/// フォントの取得
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <param name="style">スタイル</param>
		/// <param name="fixedPitch">固定ピッチフォント</param>
		/// <returns>フォント</returns>
		public PdfFont GetFont(string fontName, int style, bool fixedPitch)
		{
			PdfFont pdfFont;
	
			pdfFont = this.FindFont(fontName, style);
			
			if(pdfFont != null)
				return pdfFont;
			
			FONT_ENTRY entry = new FONT_ENTRY();
			entry.fontName = fontName;
			entry.style = style;
			entry.pdfFont = new PdfFont(control, fontName, style, fixedPitch);
			entry.pdfFont.SetResNo(fontCnt++);
			// FONT_ENTRY is a struct, so the list holds a copy. pdfFont is the same reference,
			// though, and sees the name changes made below.
			fontList.Add(entry);

			if(control.EmbeddingFontTable.ContainsKey(fontName) == true)
			{	// フォントの出力が必要な場合
				entry.pdfFont.CreateFontGlyph(fontName, (string)(control.EmbeddingFontTable[fontName]));
				
				// フォントファイルからベースフォント名を作成する
				Ttf.TTFReader ttfReader = new Ttf.TTFReader(entry.pdfFont.GetFontFilePath());
				// An empty PostScript name leaves the BaseFontname that PdfFont already set.
				string basefontName = ttfReader.GetPostScriptName(entry.pdfFont.GetNormalFontName(), style);
				ttfReader.Close();

				if(basefontName.Length > 0)
				{	// ベースフォント名が取得できた場合
					entry.pdfFont.BaseFontname = basefontName;
				}
				
				// 先頭にフォントベース名(アルファベット部分)をつける
				try
				{
					// Prefix example: the first embedded font gets AAAAAA+ before its name, the
					// second BAAAAA+, and the 26th ZAAAAA+.
					entry.pdfFont.BaseFontname =
						fontName1[fontIndex1++].ToString() +
						fontName1[fontIndex2].ToString() + "AAAA+" +
						entry.pdfFont.BaseFontname;
				}
				catch
				{
					// 現在のものが最終アルファベットの場合、第２アルファベットを１つ進め
					// 第１アルファベットはインデックス0からにする
					fontIndex1 = 0;
					// Reached when fontIndex1 reaches 26 and the indexing throws. The 27th font
					// then gets ABAAAA+ and the 28th BBAAAA+.
					fontIndex2++;
					entry.pdfFont.BaseFontname =
						fontName1[fontIndex1++].ToString() +
						fontName1[fontIndex2].ToString() + "AAAA+" +
						entry.pdfFont.BaseFontname;
				}
			}			
			return entry.pdfFont;
		}
		
		/// <summary>
		/// フォントデータの検索
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <param name="style">スタイル</param>
		/// <returns>フォントクラスのポインタ</returns>
		public PdfFont FindFont(string fontName, int style)
		{
			foreach(FONT_ENTRY entry in fontList)
			{
				if(entry.fontName == fontName && entry.style == style)
					return entry.pdfFont;
			}
			return null;
		}
	}
}
