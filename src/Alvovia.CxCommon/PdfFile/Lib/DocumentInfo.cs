/*
 * Writes the PDF document information dictionary. The constructor fixes the creation date, using
 * the control's CreationTime, or the current time when that is DateTime.MinValue. Write emits each
 * non-empty text field from the PdfControl, encrypted when the control has encryption turned on,
 * then the creation date, between PdfObject's WriteStart and WriteEnd.
 */
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// ドキュメント情報辞書クラス
	/// </summary>
	internal class DocumentInfo : PdfObject
	{
		/// <summary>作成日</summary>
		private PdfDate	createDate;

		/// <summary>コンストラクタ</summary>
		/// <param name="pdfControl">制御クラスのポインタ</param>
		public DocumentInfo(PdfControl pdfControl)
		{
			Init(pdfControl);
			if(pdfControl.CreationTime == System.DateTime.MinValue)
			{
				createDate = new PdfDate(System.DateTime.Now);
			}
			else
			{
				createDate = new PdfDate(pdfControl.CreationTime);
			}
		}
		/// <summary>デストラクタ</summary>
		~DocumentInfo()
		{
		}
		
		/// <summary>ドキュメント情報ディクショナリのファイル出力処理</summary>
		/// <returns>エラーコード</returns>
		public override EmPdfError Write()
		{
			int keylen = 0;
			byte[] gkey = null;
			Crypto crypto = null;

			if(control.Crypto)
			{
				// The encryption key depends on this object's number, with generation 0, so
				// GetObjectNo must already hold its final value when Write runs.
				crypto = new Crypto(control, this.GetObjectNo(), 0, false);
				control.GetCryptoKey(ref gkey, ref keylen, this.GetObjectNo(), 0);
			}

			this.WriteStart();
			writer.Write("<<");
			writer.WriteEOL();
			// タイトル
			if(control.Title.Length > 0)
			{
				writer.Write("/Title ");
				if(control.Crypto)
				{
					writer.Write("<");
					// Encrypted text goes out as a hex string inside angle brackets. The
					// unencrypted branch writes the text through WriteUnicode instead.
					writer.Write(crypto.UnicodeEncrypt(control.Title));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Title);
				}
				writer.WriteEOL();
			}
			// 作者
			if(control.Author.Length > 0)
			{
				writer.Write("/Author ");
				if(control.Crypto)
				{
					writer.Write("<");
					writer.Write(crypto.UnicodeEncrypt(control.Author));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Author);
				}
				writer.WriteEOL();
			}
			// サブジェクト
			if(control.Subject.Length > 0)
			{
				writer.Write("/Subject ");
				if(control.Crypto)
				{
					writer.Write("<");
					writer.Write(crypto.UnicodeEncrypt(control.Subject));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Subject);
				}
				writer.WriteEOL();
			}
			// キーワード
			if(control.Keywords.Length > 0)
			{
				writer.Write("/Keywords ");
				if(control.Crypto)
				{
					writer.Write("<");
					writer.Write(crypto.UnicodeEncrypt(control.Keywords));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Keywords);
				}
				writer.WriteEOL();
			}
			// ドキュメント作成アプリケーション
			if(control.Creator.Length > 0)
			{
				writer.Write("/Creator ");
				if(control.Crypto)
				{
					writer.Write("<");
					writer.Write(crypto.UnicodeEncrypt(control.Creator));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Creator);
				}
				writer.WriteEOL();
			}
			// ドキュメントPDF変換アプリケーション
			if(control.Producer.Length > 0)
			{
				writer.Write("/Producer ");
				if(control.Crypto)
				{
					writer.Write("<");
					writer.Write(crypto.UnicodeEncrypt(control.Producer));
					writer.Write(">");
				}
				else
				{
					writer.WriteUnicode(control.Producer);
				}
				writer.WriteEOL();
			}
			// PDFファイルの作成日
			if(createDate != null)
			{
				writer.Write("/CreationDate (");
				// gkey stays null when encryption is off, so the date is then written plainly
				// inside the parentheses.
				if(gkey != null)
				{
					writer.BeginCrypto(gkey, keylen, true);
					writer.Write(createDate.TimeToString());
					writer.EndCrypto();
				}
				else
				{
					writer.Write(createDate.TimeToString());
				}
				writer.Write(")");
				writer.WriteEOL();
			}

			writer.Write(">>");
			writer.WriteEOL();
			return this.WriteEnd();
		}
		
		/// <summary>
		/// ドキュメント作成日属性取得
		/// </summary>
		/// <returns>ドキュメント作成日の値</returns>
		public long GetCreationDate()
		{
			if(createDate == null)
			{
				// -1 means no date; otherwise the value is a Windows file time from ToFileTime.
				return -1;
			}
			return createDate.GetTime().ToFileTime();
		}
	}
}
