/*
 * Extends DocumentIO with password handling, text search, thumbnail saving and per-page object
 * lists for a CoReports document. Encryption checks go to a DocCipher and password encoding to a
 * BlowFish instance. Each is created on first use and reused by later calls on the same object.
 * Search and thumbnails work on the objects the base class already holds, collected per page by
 * GetFedObjectList.
 */
using System;
using System.Collections;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Text;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.ExtChar;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	/// DocumentControl の概要の説明です。
	/// </summary>
	public class DocumentControl : DocumentIO
	{
		#region 内部定数定義
		/// <summary>
		/// Fixed block size for password encoding: every encoded password is exactly 64 bytes
		/// before Base64, and the plain text must fit in that block.
		/// </summary>
		private const int CRYPTO_BUF_SIZE = 64;
		/// <summary>
		/// パスワード用暗号化キー
		/// </summary>
		private const String BLOWFISH_KEY = "BLOWFISH_KEY_PLACEHOLDER";
		#endregion

		#region インスタンス変数
		private DocCipher				docCipher = null;
		private Alvovia.CxCommon.Util.Cipher.BlowFish			blowFish = null;
		#endregion

		public DocumentControl()
			: base() {
		}
		
		/// <summary>ファイルのパスを指定して新規インスタンスを初期化</summary>
		/// <param name="workPath">ファイルのパス</param>
		public DocumentControl(string workPath)
			: base(workPath) {
		}
		#region アクセサ・ミューテイタ
		/// <summary>
		/// 指定されたファイルが暗号化されているか判定を返す
		/// </summary>
		/// <param name="documentFile">ファイル名</param>
		/// <returns>暗号化文書かどうか</returns>
		public Boolean IsCryptoDocument(String documentFile) {
			// IsCryptoDocument and IsPasswordCheck use the same DocCipher, so any state it keeps
			// between the two calls is shared.
			if (docCipher == null) {
				docCipher = new DocCipher(false);
			}

			return docCipher.IsCryptoDocument(documentFile);
		}

		/// <summary>
		/// 暗号化済文書のパスワードの正誤確認
		/// </summary>
		/// <param name="password">パスワードの文字列</param>
		/// <returns>パスワードが正しければtrue 正しなければfalse</returns>
		public Boolean IsPasswordCheck(String password) {
			if (docCipher == null) {
				docCipher = new DocCipher(false);
			}

			return docCipher.IsPasswordCheck(password);
		}

		/// <summary>
		/// 暗号化用パスワードを変換する
		/// </summary>
		/// <param name="input">変換対象の文字列</param>
		/// <returns>変換後の文字列</returns>
		public String PasswordEncode(String input) {
			if (blowFish == null) {
				blowFish = new Alvovia.CxCommon.Util.Cipher.BlowFish();
				blowFish.Initialize(System.Text.Encoding.Default.GetBytes(BLOWFISH_KEY), CRYPTO_BUF_SIZE);
			}
			byte[] enc = new byte[CRYPTO_BUF_SIZE];
			byte[] dst = new byte[CRYPTO_BUF_SIZE];
			byte[] inByte = System.Text.Encoding.Default.GetBytes(input);
			// The text bytes go into a zero-filled 64-byte buffer. Input longer than 64 bytes in
			// Encoding.Default makes CopyTo throw ArgumentException.
			inByte.CopyTo(dst, 0);

			blowFish.Encode(ref dst, ref enc, CRYPTO_BUF_SIZE);

			// 64 bytes always encode to an 88-character Base64 string.
			return Convert.ToBase64String(enc);
		}

		/// <summary>
		/// 暗号化済パスワードを復号化する
		/// </summary>
		/// <param name="input">変換対象の文字列</param>
		/// <returns>変換後の文字列</returns>
		public String PasswordDecode(String input) {
			if (blowFish == null) {
				blowFish = new Alvovia.CxCommon.Util.Cipher.BlowFish();
				blowFish.Initialize(System.Text.Encoding.Default.GetBytes(BLOWFISH_KEY), CRYPTO_BUF_SIZE);
			}
			byte[] dec = new byte[CRYPTO_BUF_SIZE];
			byte[] enc = Convert.FromBase64String(input);

			// Decoding gives back the padded 64-byte block. The zero bytes that PasswordEncode
			// added are trimmed as NUL characters on the next line.
			blowFish.Decode(ref enc, ref dec, CRYPTO_BUF_SIZE);

			// 第一要素がパスワードであり、64バイトも取得しているため余った部分を捨てる
			return System.Text.Encoding.Default.GetString(dec).TrimEnd(Convert.ToChar(0));
		}
		#endregion

		#region 文書検索
		/// <summary>
		/// 検索を開始する
		/// </summary>
		/// <param name="serchText">検索する文字列</param>
		/// <param name="findChar">単文字検索かどうか</param>
		/// <param name="findWord">単語検索かどうか</param>
		/// <param name="searchAllLayer">アクティブレイヤのみでなく全対象か</param>
		/// <returns>検索結果</returns>
		public Boolean StartSearch(String serchText, Boolean findChar, Boolean findWord, Boolean searchAllLayer) {
			//検索版時はリストを空に出来ないため新しくインスタンスを用意
			WordSearch.WordSearch ws = new WordSearch.WordSearch();
			ws.SearchDataList.Clear();	// 検索データリストを空にする

			WordSearch.SearchParameter searchParam = new WordSearch.SearchParameter();
			searchParam.distinction = findChar;
			searchParam.matchFull = findWord;
			searchParam.serchWord = serchText;

			// A fresh WordSearch per call keeps earlier results out. Matching runs over this
			// document's objects, on the active layer only unless searchAllLayer is set.
			return ws.FindSearchText(searchParam, this, searchAllLayer);
		}
		#endregion

		#region サムネイル・ページ情報

		/// <summary>
		/// サムネイルを生成し、指定されたファイル名で保存する
		/// </summary>
		/// <param name="documentFullPath">保存対象となるCoReports文書のフルパス</param>
		/// <param name="thumbnailFileName">保存先ファイル名（フルパス）</param>
		/// <param name="width">サムネイルのサイズ [ピクセル]</param>
		/// <param name="height">サムネイルのサイズ [ピクセル]</param>
		/// <returns>保存できたか</returns>
		public bool SaveThumbnail(String documentFullPath, String thumbnailFileName, int width, int height) {
			try {
				Thumbnail thumbnail = new Thumbnail();

				// Only the objects of page 0 are rendered. Any exception, including one from
				// writing the file, turns into false.
				thumbnail.Save(thumbnailFileName, GetFedObjectList(0), width, height, 100);
				return true;
			} catch {
				return false;
			}
		}

		/// <summary>
		/// サムネイルを生成し、指定されたファイル名で保存する
		/// </summary>
		/// <param name="documentFullPath">保存対象となるCoReports文書のフルパス</param>
		/// <param name="thumbnailFileName">保存先ファイル名（フルパス）</param>
		/// <param name="scale">縮小倍率 [%]</param>
		/// <returns>保存できたか</returns>
		public bool SaveThumbnail(String documentFullPath, String thumbnailFileName, int scale) {
			try {
				Thumbnail thumbnail = new Thumbnail();

				// Width and height of 0 are passed with a percentage scale, where the other
				// overload passes a pixel size with scale 100.
				thumbnail.Save(thumbnailFileName, GetFedObjectList(0), 0/*width*/, 0/*height*/, scale);
				return true;
			} catch {
				return false;
			}
		}

		/// <summary>
		/// 指定したページのFedObjectStructListを配列化
		/// </summary>
		/// <param name="pageIndex">ページ位置</param>
		/// <returns>ArrayList [FedObjectStruct]</returns>
		public ArrayList GetFedObjectList(int pageIndex) {
			ArrayList retVal = new ArrayList();
			PageInfo pageinfo = GetPageInfo(pageIndex);
			if (pageinfo == null) {
			    return retVal;		// ページ無しの時は空のリストを返す
			}

			// Both ends are inclusive: startIndex 3 and endIndex 5 give three objects, read
			// through the base class indexer.
			for (int i = pageinfo.startIndex;i <= pageinfo.endIndex;i++) {
				retVal.Add(this[i]);
			}

			return retVal;
		}

		#endregion
	}
}
