/*
 * Builds one page's resource dictionary. While the page is drawn, the patterns and fonts it uses
 * are fetched from the shared control.PdfResource and recorded here, with each object number
 * recorded once. Images are delegated to an ImageManager. Write then emits /ProcSet, optionally
 * /Pattern with /ColorSpace, /Font and the image entries, each as an indirect reference "n 0 R" to
 * an object written elsewhere. EndDraw has the ImageManager write the image objects themselves.
 */
using System;
using System.Collections;
using Alvovia.CxCommon.PdfFile.Lib.Ttf;
using Alvovia.CxCommon.PdfFile.Lib.Font;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDFオブジェクト
	/// </summary>
	class PageResource : PdfObject
	{
		// コンストラクター
		public PageResource(PdfControl pdfControl)
		{
			// Init assigns this object's number and registers it with the control, so the resource
			// dictionary gets its number before the image manager is created.
			Init(pdfControl);
			imageManager = new ImageManager(pdfControl);
		}

		/// <summary>
		/// デストラクター
		/// </summary>
		~PageResource()
		{
			// The finalizer runs the same cleanup as an explicit Close.
			Close();
		}

		/// <summary>
		/// 削除
		/// </summary>
		public override EmPdfError Close()
		{
			// Only the local lists are cleared; the pattern and font objects stay owned by the
			// shared PdfResource.
			patternMap.Clear();
			fontMap.Clear();

			imageManager.Close();
			colorSpace = null;
			return base.Close();
		}

		/// <summary>
		/// PDFオブジェクト出力
		/// </summary>
		public override EmPdfError Write()
		{
			WriteStart();

			writer.Write("<<");
			writer.WriteEOL();
			
			writer.Write("/ProcSet [/PDF /Text");
			// /ImageC is added to the procedure set only when at least one image has been
			// requested for this page.
			if (imageManager.Count() > 0)
			{
				writer.Write("/ImageC ");
			}
			writer.Write("]");
			writer.WriteEOL();

			// The /ColorSpace entry is written only inside the pattern branch, so a page without
			// patterns never references the colour space.
			if (patternMap.Count > 0)
			{
				WritePattern();
				// colorSpace is set by the first GetPattern call, so it is normally non-null here;
				// it is still checked because GetColorSpace may return null.
				if (colorSpace != null)
				{
					writer.Write("/ColorSpace <</");
					writer.Write("Cs0");
					writer.WriteSpace();
					writer.Write(colorSpace.GetObjectNo());
					writer.Write(" 0 R >>");
				}
				// The line ends here whether or not a /ColorSpace entry was written.
				writer.WriteEOL();
			}
			// /Font lists only fonts obtained through GetFont, not those found through FindFont.
			if (fontMap.Count > 0)
			{
				WriteFont();
			}
			if (imageManager.Count() > 0)
			{
				imageManager.WriteChild(writer);
			}
			writer.Write(">>");
			writer.WriteEOL();
			return WriteEnd();
		}

		/// <summary>
		/// パターン出力
		/// </summary>
		private EmPdfError WritePattern()
		{
			writer.Write("/");
			writer.Write("Pattern");
			writer.Write(" << ");
			// Each pattern becomes "/resName objNo 0 R", so names come from the pattern objects
			// and references from their object numbers.
			foreach (CPattern pattern in patternMap)
			{
				writer.WriteEOL();
				writer.Write("/");
				writer.Write(pattern.GetResName());
				writer.WriteSpace();
				writer.Write(pattern.GetObjectNo());
				writer.Write(" 0 R");
			}
			writer.Write(" >>");

			return writer.WriteEOL();
		}

		/// <summary>
		/// 描画終了処理
		/// </summary>
		public void EndDraw()
		{
			// Image objects are written to the control's writer after drawing, separately from
			// this dictionary, which only references them.
			imageManager.WriteImage(control.Writer);
		}

		/// <summary>
		/// パターン名取得
		/// </summary>
		public string GetPatternResName(int type)
		{
			return GetPattern(type).GetResName();
		}

		/// <summary>
		/// パターン名取得
		/// </summary>
		public string GetPatternResName(int type, GradationData gradationData)
		{
			return GetPattern(type, gradationData).GetResName();
		}

		/// <summary>
		/// パターン取得
		/// </summary>
		private CPattern GetPattern(int type)
		{
			// The pattern comes from the document-wide resource, so several pages can share one
			// object. The linear scan below adds it to this page only if its object number is not
			// already listed. Calling it twice for the same type adds one entry.
			CPattern pattern = control.PdfResource.GetPattern(type);
			bool isAdd = true;
			foreach (CPattern p in patternMap)
			{
				if (p.GetObjectNo() == pattern.GetObjectNo())
				{
					isAdd = false;
					break;
				}
			}
			if (isAdd)
			{
				patternMap.Add(pattern);
			}
			// The colour space is fetched once, on the first pattern request, and then reused for
			// every later pattern on this page.
			if (colorSpace == null)
			{
				colorSpace = control.GetColorSpace();
			}
			return pattern;
		}

		/// <summary>
		/// パターン取得
		/// </summary>
		private CPattern GetPattern(int type, GradationData gradationData)
		{
			// Same de-duplication as the single-argument overload, but the shared resource also
			// receives the gradation data, so different gradations may yield different pattern
			// objects.
			CPattern pattern = control.PdfResource.GetPattern(type, gradationData);
			bool isAdd = true;
			foreach (CPattern p in patternMap)
			{
				if (p.GetObjectNo() == pattern.GetObjectNo())
				{
					isAdd = false;
					break;
				}
			}
			if (isAdd)
			{
				patternMap.Add(pattern);
			}
			if (colorSpace == null)
			{
				colorSpace = control.GetColorSpace();
			}
			return pattern;
		}

		/// <summary>
		/// 画像取得
		/// </summary>
		public PdfImage GetImage(string fileName, int width, int height)
		{
			return imageManager.GetImage(fileName, width, height);
		}

		#region フォント関連


		/// <summary>
		/// フォント取得
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <param name="style">スタイル</param>
		/// <param name="fixedPitch">固定ピッチ</param>
		/// <returns>フォント</returns>
		public PdfFont GetFont(string fontName, int style, bool fixedPitch)
		{
			// As with patterns, the shared resource supplies the font and this page records it
			// only once by object number, so repeated calls for the same font add a single /Font
			// entry.
			PdfFont f = control.PdfResource.GetFont(fontName, style, fixedPitch);
			bool isAdd = true;
			foreach (PdfFont font in fontMap)
			{
				if (font.GetObjectNo() == f.GetObjectNo())
				{
					isAdd = false;
					break;
				}
			}
			if (isAdd)
			{
				fontMap.Add(f);
			}
			return f;
		}

		/// <summary>
		/// リソース出力時のフォント出力処理
		/// </summary>
		/// <returns>エラー状態</returns>
		private EmPdfError WriteFont()
		{
			writer.Write("/");
			writer.Write("Font");
			writer.Write(" << ");
			foreach (PdfFont font in fontMap)
			{
				long objectNo = font.GetObjectNo();
				writer.WriteEOL();

				writer.Write("/");
				writer.Write(font.GetResName());
				writer.WriteSpace();
				writer.Write(objectNo);
				writer.Write(" 0 R");
			}

			writer.Write(" >>");

			return writer.WriteEOL();
		}

		/// <summary>
		/// フォント検索
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <param name="style">スタイル</param>
		/// <returns>フォント</returns>
		public PdfFont FindFont(string fontName, int style)
		{
			// Lookup only: the returned font is not added to fontMap and so will not appear in
			// this page's /Font dictionary.
			return control.PdfResource.FindFont(fontName, style);
		}
		#endregion

		private ImageManager	imageManager;
		/// <summary>
		/// Holds CPattern objects, unique by object number, in first-use order; WritePattern emits
		/// them in that order.
		/// </summary>
		private ArrayList		patternMap = new ArrayList();	// パターン リスト
		private ArrayList		fontMap	= new ArrayList();		// フォント使用リスト
		/// <summary>
		/// Obtained lazily from the control and written as /Cs0.
		/// </summary>
		private PdfObject		colorSpace;						// カラースペース
	}
}
