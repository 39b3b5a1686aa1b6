using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.PdfFile.Lib;
using Alvovia.CxCommon.PdfFile.Lib.Ttf;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.PdfFile
{
	/// <summary>
	///		PDFファイル出力クラス
	/// </summary>
	/// <remarks>
	/// StartJob で文書を開き、PageOut で帳票を1ページずつ描き、EndJob で相互参照表とトレーラを書いて閉じます。
	/// 改ページなしで渡された帳票は複製して持ち、次の改ページの帳票と同じページに重ねて描きます。
	/// 座標は帳票の単位 (1/1000 twip) のまま PdfControl に渡します。
	/// セキュリティパスワードがあれば暗号化します。
	/// </remarks>
	public class PdfFileWriter
	{
		/// <summary>ヌルコードを空白にする</summary>
		private const long FLAGS_NULL_BLANK = 16; //0x0010

		/// <summary>パスワードの最大長 (PDF 標準セキュリティハンドラ)</summary>
		private const int PASSWORD_MAX_LENGTH = 32;

		private PdfControl control;
		private PdfDraw pdfDraw;
		private EmDrawLevel drawLevel = EmDrawLevel.Level2;
		private ExtCharManager extCharManager;
		private Stream stream;
		/// <summary>改ページ待ちの帳票 (複製)</summary>
		private List<CxFedObject> pendingFedList = new List<CxFedObject>();
		private List<bool> pendingNullBlankList = new List<bool>();
		/// <summary>使用権限フラグ</summary>
		private bool useFlg;

		/// <summary>
		/// PdfFileWriter コンストラクタ
		/// </summary>
		public PdfFileWriter()
		{
			// The calling assembly is checked once here; every job method then returns without
			// writing when the caller is not authorized.
			MethodBase mb = new StackFrame(1).GetMethod();
			useFlg = UsingAuthorization.CheckUsingAuthorization(mb.DeclaringType.Assembly);
			control = new PdfControl();
		}

		/// <summary>
		/// PDF の出力設定
		/// </summary>
		public PdfControl Control
		{
			get { return control; }
		}

		/// <summary>
		/// ストリーム出力 (設定するとファイル名は使わない)
		/// </summary>
		public Stream Stream
		{
			set { stream = value; }
		}

		/// <summary>
		/// 帳票描画レベル
		/// </summary>
		public EmDrawLevel DrawLevel
		{
			get { return drawLevel; }
			set { drawLevel = value; }
		}

		/// <summary>
		/// 外字管理クラス (PageOut で渡されたもの)
		/// </summary>
		public ExtCharManager ExtChar
		{
			get { return extCharManager; }
		}

		/// <summary>
		/// 出力開始
		/// </summary>
		public void StartJob(string fileName, string documentName, string workPath)
		{
			StartJob(fileName, documentName, workPath, null, null);
		}

		/// <summary>
		/// 出力開始
		/// </summary>
		/// <param name="fileName">出力ファイル名</param>
		/// <param name="documentName">文書名 (タイトルが未設定ならタイトルにする)</param>
		/// <param name="workPath">作業フォルダ</param>
		/// <param name="cMap">フォント名と CMap 名</param>
		/// <param name="embeddingFont">埋め込むフォント名とフォントファイル名</param>
		public void StartJob(string fileName, string documentName, string workPath, Hashtable cMap, Hashtable embeddingFont)
		{
			if (useFlg == false)
			{
				return;
			}
			if (string.IsNullOrEmpty(control.Title) && documentName != null)
			{
				control.Title = documentName;
			}
			control.CMapTable = (cMap != null) ? cMap : new Hashtable();
			control.EmbeddingFontTable = (embeddingFont != null) ? embeddingFont : new Hashtable();
			control.Unit = EmUnit.None;
			control.Crypto = !string.IsNullOrEmpty(control.SecurityPassword);
			control.Stream = stream;
			ClearPending();
			CheckError(control.Open(fileName, workPath));
			if (control.Crypto)
			{
				CheckError(control.CryptoInit());
			}
			pdfDraw = new PdfDraw();
		}

		/// <summary>
		/// 帳票1枚の出力
		/// </summary>
		/// <param name="fed">帳票 (呼出し後に破棄されてよい)</param>
		/// <param name="drawFlags">オプションフラグ (0x0010: ヌルコードを空白にする)</param>
		/// <param name="extChar">外字管理クラス</param>
		/// <param name="pageBreak">false なら次の帳票と同じページに重ねる</param>
		public void PageOut(CxFedObject fed, long drawFlags, ExtCharManager extChar, bool pageBreak)
		{
			if (useFlg == false)
			{
				return;
			}
			extCharManager = extChar;
			bool nullBlank = (drawFlags & FLAGS_NULL_BLANK) == FLAGS_NULL_BLANK;
			if (!pageBreak)
			{
				pendingFedList.Add(fed.Clone());
				pendingNullBlankList.Add(nullBlank);
				return;
			}
			OutputPage(fed, nullBlank);
		}

		/// <summary>
		/// 出力終了 (改ページ待ちの帳票があれば最後のページにする)
		/// </summary>
		public void EndJob()
		{
			if (useFlg == false)
			{
				return;
			}
			if (pendingFedList.Count > 0)
			{
				int last = pendingFedList.Count - 1;
				CxFedObject fed = pendingFedList[last];
				bool nullBlank = pendingNullBlankList[last];
				pendingFedList.RemoveAt(last);
				pendingNullBlankList.RemoveAt(last);
				OutputPage(fed, nullBlank);
				fed.Dispose();
			}
			control.Close();
		}

		/// <summary>
		/// 出力中止 (書きかけの文書は閉じるだけで、ファイルの削除は呼出し側が行う)
		/// </summary>
		public void AbortJob()
		{
			if (useFlg == false)
			{
				return;
			}
			ClearPending();
			control.Abort();
		}

		/// <summary>
		/// パスワードに使える文字列か (32文字以内の ASCII の表示文字)
		/// </summary>
		public bool CheckPassword(string password)
		{
			if (password == null || password.Length > PASSWORD_MAX_LENGTH)
			{
				return false;
			}
			foreach (char c in password)
			{
				if (c < 0x20 || c > 0x7e)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// AES 128bit 暗号化が使えるか
		/// </summary>
		public bool IsUsingAes128()
		{
			return new Aes128().IsUsing();
		}

		/// <summary>
		/// フォントの埋め込みが使えるか (グリフの取得に WPF の PresentationCore を使う)
		/// </summary>
		public bool IsUsingEmbeddingFont()
		{
			return FontGlyph.IsUsing();
		}

		/// <summary>
		/// 1ページ出力 (改ページ待ちの帳票を下に重ねる)
		/// </summary>
		private void OutputPage(CxFedObject fed, bool nullBlank)
		{
			CPage page = control.NewPage();
			SetPaper(fed, page);
			pdfDraw.Init(fed, this, page, nullBlank);
			EmPdfError error;
			try
			{
				error = (pendingFedList.Count == 0) ? pdfDraw.Draw() : pdfDraw.Draw(pendingFedList, pendingNullBlankList);
			}
			finally
			{
				ClearPending();
			}
			control.OutputPage();
			// A page without layers is left blank.
			if (error != EmPdfError.NoError && error != EmPdfError.NoPage)
			{
				new ThrowError().ThrowKeyMessage("Alvovia.CxCommon.Error.ObjectDraw", " (" + error + ")");
			}
		}

		/// <summary>
		/// 出力先のプリンタ情報 (PrinterList の先頭) の用紙を帳票とページに設定する
		/// </summary>
		private void SetPaper(CxFedObject fed, CPage page)
		{
			CxPage cxPage = fed.PageList[0];
			if (fed.PrinterList.Count > 0)
			{
				CxPrinter printer = fed.PrinterList[0];
				UnitConv unitConv = new UnitConv();
				cxPage.Orientation = printer.Orientation;
				cxPage.PaperWidth = unitConv.GetUnitToTwips(printer.PaperWidth, EmUnit.Mm10);
				cxPage.PaperLength = unitConv.GetUnitToTwips(printer.PaperLength, EmUnit.Mm10);
			}
			bool vertical = cxPage.Orientation == EmOrientation.Vertical;
			page.SetPaperSize(vertical ? cxPage.PaperWidth : cxPage.PaperLength, vertical ? cxPage.PaperLength : cxPage.PaperWidth);
		}

		private void ClearPending()
		{
			foreach (CxFedObject fed in pendingFedList)
			{
				fed.Dispose();
			}
			pendingFedList.Clear();
			pendingNullBlankList.Clear();
		}

		private static void CheckError(EmPdfError error)
		{
			if (error != EmPdfError.NoError)
			{
				new ThrowError().ThrowKeyMessage("Alvovia.CxCommon.OpenFile", " (" + error + ")");
			}
		}
	}
}
