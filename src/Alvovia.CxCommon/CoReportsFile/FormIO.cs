using System.IO;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.CoReportsFile.Binary.Reader;
using Alvovia.CxCommon.CoReportsFile.XML.Reader;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	/// フォームファイル入力クラス
	/// </summary>
	/// <remarks>
	/// XML形式のフォームファイルは XmlFileReader、それ以外は BinaryFileReader で読み込みます。
	/// </remarks>
	public class FormIO
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public FormIO()
		{
		}

		/// <summary>
		/// フォームファイルを読み込みます。
		/// </summary>
		/// <param name="formFileName">フォームファイルへのパス</param>
		/// <param name="workPath">作業フォルダへのパス</param>
		/// <returns>フォーム情報。XMLフォームとして読めない場合は null。</returns>
		public CxFedObject Read(string formFileName, string workPath)
		{
			if (IsXmlFile(formFileName))
			{
				// The texts of field objects go to their dummy data, so the fields start empty.
				return new XmlFileReader().FormReader(formFileName, workPath, true);
			}
			using (BinaryFileReader reader = new BinaryFileReader())
			{
				// Dispose closes the file also when the read fails.
				return reader.FormReader(formFileName, workPath);
			}
		}

		/// <summary>
		/// The file is XML when its first character after white space and a byte order mark is '&lt;'.
		/// </summary>
		private static bool IsXmlFile(string fileName)
		{
			using (StreamReader reader = new StreamReader(fileName, true))
			{
				int c = reader.Read();
				while (c >= 0 && char.IsWhiteSpace((char)c))
				{
					c = reader.Read();
				}
				return c == '<';
			}
		}
	}
}
