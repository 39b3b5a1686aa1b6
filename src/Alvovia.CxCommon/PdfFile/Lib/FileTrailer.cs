namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// ファイルの種類
	/// </summary>
	internal class FileTrailer
	{
		/// <summary>制御クラス</summary>
		private PdfControl control;
		/// <summary>ドキュメント情報</summary>
		private DocumentInfo docInfo;
		/// <summary>暗号化情報</summary>
		private CryptoInfo cryptoInfo;
		/// <summary>XREFのサイズ</summary>
		private uint xRefSize;
		/// <summary>全Objectの合計数</summary>
		private uint size;
		/// <summary>ルート情報</summary>
		private long root;
		/// <summary>拡張子部分のバイト配列</summary>
		private byte[] digest;
		#region プロパティ設定
		/// <summary>
		/// ドキュメント情報属性設定
		/// </summary>
		/// <param name="value">ドキュメント情報属性</param>
		public void SetDocumentInfo(DocumentInfo value)
		{
			docInfo = value;
		}
		
		/// <summary>
		/// ドキュメント情報属性取得
		/// </summary>
		/// <returns>ドキュメント情報属性</returns>
		public DocumentInfo GetDocumentInfo()
		{
			return docInfo;
		}
		
		/// <summary>
		/// 暗号化情報属性設定
		/// </summary>
		/// <param name="value">暗号化情報属性</param>
		public void SetCryptoInfo(CryptoInfo value)
		{
			cryptoInfo = value;
		}
		
		/// <summary>
		/// 暗号化情報属性取得
		/// </summary>
		/// <returns>暗号化情報属性</returns>
		public CryptoInfo GetCryptoInfo()
		{
			return cryptoInfo;
		}
		
		/// <summary>
		/// XREFのサイズ属性設定
		/// </summary>
		/// <param name="value">XREFのサイズ属性</param>
		public void SetStartXRef(uint value)
		{
			// This value is written after startxref as the byte offset of the xref section, not as
			// a count.
			xRefSize = value;
		}

		/// <summary>
		/// 全Object数属性設定
		/// </summary>
		/// <param name="value">全Object数属性</param>
		public void SetSize(uint value)
		{
			size = value;
		}

		/// <summary>
		/// ルート情報設定
		/// </summary>
		/// <param name="value">ルート情報</param>
		public void SetRoot(long value)
		{
			root = value;
		}
		
		/// <summary>
		/// 拡張子属性設定
		/// </summary>
		/// <param name="value">拡張子属性</param>
		public void SetFileIdentifier(byte[] value)
		{
			digest = value;
		}
		#endregion
		
		#region コンストラクタ、デストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="pdfControl">制御クラスのポインタ</param>
		public FileTrailer(PdfControl pdfControl)
		{
			this.control = pdfControl;
		}
		
		/// <summary>
		/// デストラクタ
		/// </summary>
		~FileTrailer()
		{
		}
		#endregion

		/// <summary>ファイルの拡張子部分の作成</summary>
		/// <param name="writer">ライトクラスのポインタ</param>
		/// <returns>エラーコード</returns>
		public EmPdfError Write(PdfWriter writer)
		{
			// The order trailer, dictionary, startxref, offset, %%EOF is the order a PDF reader
			// expects at the end of the file.
			writer.Write("trailer");
			writer.WriteEOL();
			writer.Write("<<");
			writer.WriteEOL();
			writer.Write("/Size ");
			// /Size must be one more than the highest object number, so the caller has to set it
			// after all objects are numbered.
			writer.Write(size);
			writer.WriteEOL();
			
			// 「Root」(カタログディクショナリー)　…　必須
			writer.Write("/Root ");
			// Root is written as an indirect reference with generation 0, so every object here is
			// assumed to be generation 0.
			writer.Write(root);
			writer.Write(" 0 R");
			writer.WriteEOL();
			// 「Info」(ドキュメント情報ディクショナリー)　…　オプション
			if(docInfo != null)
			{
				writer.Write("/Info ");
				writer.Write(docInfo.GetObjectNo());
				writer.Write(" 0 R");
				writer.WriteEOL();
			}
			// 「Encrypt」(暗号化辞書)　…　オプション
			if(cryptoInfo != null)
			{
				writer.Write("/Encrypt ");
				writer.Write(cryptoInfo.GetObjectNo());
				writer.Write(" 0 R");
				writer.WriteEOL();
			}
			// 「ID」もしくは「ID」配列
			//	オプション（Acrobat7以降では必須）
			//	ファイルのバリデーション用キー
			//	フォーマットは<ファイルのhash値><変更時のファイルのhash値>
			if(digest != null)
			{
				// 第１要素と第２要素には同じ値を入れる
				writer.Write("/ID [");
				// Writes the first 16 bytes of digest, so the array must hold at least 16 bytes.
				writer.WriteByteText(digest, 16);							// 第１要素
				writer.WriteByteText(digest, 16);							// 第２要素（同じ値を2度書き）
				writer.Write("]");
				writer.WriteEOL();
			}
			writer.Write(">>");
			writer.WriteEOL();
			writer.Write("startxref");
			writer.WriteEOL();
			writer.Write(xRefSize);
			writer.WriteEOL();
			writer.Write("%%EOF");	// 終了（ファイルの終端の識別子が必要）
			return writer.WriteEOL();
		}
	}
}
