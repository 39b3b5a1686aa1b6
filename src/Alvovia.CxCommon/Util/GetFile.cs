/*
 * Locates form, document and data files on disk, or fetches them from URLs into temporary files
 * owned by a WorkFile, and builds output document names. Local lookups convert backslashes with
 * LocalPath and refuse names that IsUrl marks as URLs. The URL methods all go through GetNetFile,
 * which creates the temporary file before downloading and removes it through the same WorkFile
 * when a step fails.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// フォーム・文書・データファイルの検索と URL からの取得を行うクラス
	/// </summary>
	/// <remarks>
	/// 戻り値: 0 正常、-1 ファイルが見つからない・読めない、-2 ネットワーク上の名前 (FindFile) または
	/// ファイル名を作成できない (CreateDocumentFileName)、-3 フォルダを作成・参照できない、
	/// -6 URL が不正、-7 取得したデータが不正
	/// </remarks>
	public class GetFile
	{
		/// <summary>バイナリ文書の拡張子</summary>
		public const string BINARY_DOCUMENT_EXT = ".rsi";
		/// <summary>XML文書の拡張子</summary>
		public const string XML_DOCUMENT_EXT = ".rsx";
		/// <summary>PDF文書の拡張子</summary>
		public const string PDF_DOCUMENT_EXT = ".pdf";
		/// <summary>TIFF文書の拡張子</summary>
		public const string TIFF_DOCUMENT_EXT = ".tif";

		/// <summary>
		/// Matched as case-insensitive prefixes by IsUrl; any other name is handled as a local
		/// path.
		/// </summary>
		private static readonly string[] URL_SCHEMES = { "http://", "https://", "ftp://", "file://" };

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public GetFile()
		{
		}

		/// <summary>
		/// ファイルを検索する
		/// </summary>
		/// <param name="fullPath">見つかったファイルのフルパス (見つからない場合は "")</param>
		/// <param name="path">検索するフォルダ</param>
		/// <param name="fileName">ファイル名</param>
		/// <param name="flag">true: フォルダに無い場合、指定どおりの名前 (カレントフォルダ基準) も探す</param>
		/// <returns>0:見つかった -1:見つからない -2:URL で指定されている</returns>
		public long FindFile(ref string fullPath, string path, string fileName, bool flag)
		{
			fullPath = "";
			if (String.IsNullOrEmpty(fileName))
			{
				return -1;
			}
			// A relative name under a URL folder also counts as a URL, so the caller can switch to
			// FindUrlFile. A rooted local name is still searched locally even when path is a URL.
			if (IsUrl(fileName) || (!Path.IsPathRooted(LocalPath(fileName)) && IsUrl(path)))
			{
				return -2;
			}
			string name = LocalPath(fileName);
			// A null path means the name alone; Path.Combine returns a rooted name unchanged and
			// ignores the folder.
			string candidate = Path.Combine(LocalPath(path ?? ""), name);
			if (!File.Exists(candidate))
			{
				if (!flag || !File.Exists(name))
				{
					return -1;
				}
				candidate = name;
			}
			fullPath = Path.GetFullPath(candidate);
			return 0;
		}

		/// <summary>
		/// ファイルを読み込めるかどうかを調べる
		/// </summary>
		/// <returns>0:読み込める -1:読み込めない</returns>
		public long ReadCheck(string fileName)
		{
			try
			{
				// Opening and closing at once is the whole test. A missing file or folder raises
				// an IOException subclass and gives -1, while other exception types propagate.
				File.OpenRead(fileName).Close();
				return 0;
			}
			catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException || e is NotSupportedException)
			{
				return -1;
			}
		}

		/// <summary>
		/// URL (またはURLのフォルダからの相対名) で指定されたファイルを作業フォルダに取得する
		/// </summary>
		/// <param name="workFile">取得先の作業ファイル</param>
		/// <param name="localPath">取得したファイルのパス</param>
		/// <param name="path">基準のフォルダ (URL)</param>
		/// <param name="fileName">ファイル名 (URL)</param>
		public long FindUrlFile(WorkFile workFile, ref string localPath, string path, string fileName)
		{
			string url = null;
			// When neither argument is a URL, url stays the plain file name and GetNetFile rejects
			// it with -6.
			GetNetFullPath(ref url, path, fileName);
			return GetNetFile(workFile, ref localPath, url);
		}

		/// <summary>
		/// 基準の URL とファイル名から取得する URL を作成する
		/// </summary>
		/// <param name="fullPath">作成した URL (URL にならない場合はファイル名のまま)</param>
		public void GetNetFullPath(ref string fullPath, string basePath, string fileName)
		{
			if (!IsUrl(fileName) && IsUrl(basePath))
			{
				// The trailing slash makes Uri treat the base as a folder; without it the last
				// segment would be replaced. For example, a base ending in /forms with sub\a.xml
				// gives .../forms/sub/a.xml.
				string folder = basePath.EndsWith("/") ? basePath : basePath + "/";
				fullPath = new Uri(new Uri(folder), fileName.Replace('\\', '/')).AbsoluteUri;
			}
			else
			{
				fullPath = fileName;
			}
		}

		/// <summary>
		/// URL のファイルを作業フォルダの一時ファイルに取得する
		/// </summary>
		/// <param name="workFile">取得先の作業ファイル</param>
		/// <param name="localPath">取得したファイルのパス (失敗時は "")</param>
		/// <param name="url">URL</param>
		/// <returns>0:正常 -6:URL が不正 -1:取得できない</returns>
		public long GetNetFile(WorkFile workFile, ref string localPath, string url)
		{
			localPath = "";
			Uri uri;
			if (!IsUrl(url) || !Uri.TryCreate(url, UriKind.Absolute, out uri))
			{
				return -6;
			}
			// The temporary file is created and registered before the download. On a WebException
			// it is removed again, and on success the caller owns it through workFile.
			string fileName = workFile.GetTemporaryFileName();
			try
			{
				using (WebClient client = new WebClient())
				{
					client.DownloadFile(uri, fileName);
				}
			}
			catch (WebException)
			{
				workFile.RemoveAtWorkFile(fileName);
				return -1;
			}
			localPath = fileName;
			return 0;
		}

		/// <summary>
		/// URL のテキストを取得する
		/// </summary>
		public long GetUrlText(WorkFile workFile, string url, out string text)
		{
			byte[] data;
			long result = GetUrlByte(workFile, url, out data);
			// Bytes are decoded with Encoding.Default; any failure leaves text empty and passes
			// the code on.
			text = (result == 0) ? Encoding.Default.GetString(data) : "";
			return result;
		}

		/// <summary>
		/// URL のデータをバイト配列で取得する
		/// </summary>
		public long GetUrlByte(WorkFile workFile, string url, out byte[] data)
		{
			data = new byte[0];
			string localFile = "";
			long result = GetNetFile(workFile, ref localFile, url);
			if (result == 0)
			{
				// The downloaded copy is only needed for this read and is removed straight after.
				data = File.ReadAllBytes(localFile);
				workFile.RemoveAtWorkFile(localFile);
			}
			return result;
		}

		/// <summary>
		/// URL のイメージを作業フォルダに取得する
		/// </summary>
		/// <param name="localFile">取得したイメージファイルのパス</param>
		/// <returns>0:正常 -7:イメージとして読めない その他:取得できない</returns>
		public long GetUrlImage(WorkFile workFile, string url, out string localFile)
		{
			localFile = "";
			string fileName = "";
			long result = GetNetFile(workFile, ref fileName, url);
			if (result != 0)
			{
				return result;
			}
			try
			{
				// Loading and disposing the image only checks that it can be read; the file stays
				// in the work folder for the caller.
				Image.FromFile(fileName).Dispose();
			}
			catch (Exception e) when (e is ArgumentException || e is OutOfMemoryException || e is ExternalException)
			{
				workFile.RemoveAtWorkFile(fileName);
				return -7;
			}
			localFile = fileName;
			return 0;
		}

		/// <summary>
		/// 出力文書のファイル名を作成する
		/// </summary>
		/// <param name="fileName">作成したファイル名</param>
		/// <param name="name">文書ファイル名 ("" の場合は日時から作成する)</param>
		/// <param name="path">出力先フォルダ (無い場合は作成する)</param>
		/// <param name="ext">拡張子</param>
		/// <returns>0:正常 -2:ファイル名を作成できない -3:フォルダを作成・参照できない</returns>
		public long CreateDocumentFileName(out string fileName, string name, string path, string ext)
		{
			return CreateDocumentFileName(out fileName, name, path, ext, false);
		}

		/// <summary>
		/// 出力文書のファイル名を作成する
		/// </summary>
		/// <param name="addExtension">true: 拡張子の無い名前に ext を付ける</param>
		public long CreateDocumentFileName(out string fileName, string name, string path, string ext, bool addExtension)
		{
			fileName = "";
			string folder = LocalPath(path ?? "");
			try
			{
				if (folder.Length > 0)
				{
					// CreateDirectory does nothing for an existing folder. An empty folder leaves
					// the name relative to the current folder until GetFullPath resolves it.
					Directory.CreateDirectory(folder);
				}
			}
			catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException || e is NotSupportedException)
			{
				return -3;
			}
			try
			{
				// With no name, the file is named from the current time, 17 digits down to
				// milliseconds, plus ext. A given name is used as written and gets ext only with
				// addExtension and no extension of its own.
				string file = String.IsNullOrEmpty(name) ? DateTime.Now.ToString("yyyyMMddHHmmssfff") + ext : LocalPath(name);
				if (addExtension && !Path.HasExtension(file))
				{
					file += ext;
				}
				fileName = Path.GetFullPath(Path.Combine(folder, file));
			}
			catch (Exception e) when (e is ArgumentException || e is NotSupportedException || e is PathTooLongException)
			{
				return -2;
			}
			return 0;
		}

		/// <summary>
		/// CSV テキストを項目に分ける (改行も項目の区切りとして扱う)
		/// </summary>
		/// <remarks>
		/// "..." で囲んだ項目はカンマ・改行を含むことができ、"" は " 1文字になります。
		/// </remarks>
		public string[] SplitCSVString(string csv)
		{
			List<string> items = new List<string>();
			StringBuilder item = new StringBuilder();
			bool quoted = false;
			bool pending = false;	// 区切りの後の項目がまだ追加されていない
			// Example: a,"b,c"\r\nd gives a, b,c and d; CRLF counts as one break.
			for (int i = 0; i < csv.Length; i++)
			{
				char c = csv[i];
				if (quoted)
				{
					if (c != '"')
					{
						item.Append(c);
					}
					else if (i + 1 < csv.Length && csv[i + 1] == '"')
					{
						// Inside quotes a doubled quote adds one quote character. A single quote
						// ends quoting, but the item goes on until a comma or line break.
						item.Append(c);
						i++;
					}
					else
					{
						quoted = false;
					}
					continue;
				}
				switch (c)
				{
					case '"':
						quoted = true;
						pending = true;
						break;
					case ',':
						items.Add(item.ToString());
						item.Length = 0;
						pending = true;
						break;
					case '\r':
					case '\n':
						if (c == '\r' && i + 1 < csv.Length && csv[i + 1] == '\n')
						{
							i++;
						}
						items.Add(item.ToString());
						item.Length = 0;
						// pending is cleared at a line break, so a trailing newline adds no empty
						// item, while a trailing comma does: a, gives a and an empty item.
						pending = false;
						break;
					default:
						item.Append(c);
						pending = true;
						break;
				}
			}
			// Empty input returns an empty array.
			if (pending)
			{
				items.Add(item.ToString());
			}
			return items.ToArray();
		}

		/// <summary>
		/// ストリームの残りをテキストで読み込む
		/// </summary>
		public string StreamReadText(StreamReader reader)
		{
			return reader.ReadToEnd();
		}

		/// <summary>
		/// ストリームの残りを読み込んだエンコーディングで文字列にし、既定のエンコーディングのバイト配列で返す
		/// </summary>
		public byte[] StreamReadBytes(StreamReader reader)
		{
			// The text is decoded with the reader's encoding and re-encoded with Encoding.Default,
			// so the bytes can differ from those in the stream.
			return Encoding.Default.GetBytes(reader.ReadToEnd());
		}

		/// <summary>
		/// Windows 形式の区切り文字 '\' を実行環境の区切り文字にしたパス
		/// </summary>
		internal static string LocalPath(string path)
		{
			// path must not be null; callers pass path ?? "" where it can be.
			return path.Replace('\\', Path.DirectorySeparatorChar);
		}

		private static bool IsUrl(string name)
		{
			if (name == null)
			{
				return false;
			}
			foreach (string scheme in URL_SCHEMES)
			{
				if (name.StartsWith(scheme, StringComparison.OrdinalIgnoreCase))
				{
					return true;
				}
			}
			return false;
		}
	}
}
