using System;
using System.Collections.Generic;
using System.IO;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// 作業フォルダの一時ファイル (cf*.wkd) を作成・管理するクラス
	/// </summary>
	/// <remarks>
	/// 作成した一時ファイルは Dispose または RemoveAllWorkFile で削除されます。
	/// </remarks>
	public class WorkFile : IDisposable
	{
		private string workPath;
		private List<string> fileList = new List<string>();

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="workPath">作業フォルダ ("" はシステムの一時フォルダ)</param>
		public WorkFile(string workPath)
		{
			WorkPath = workPath;
		}

		/// <summary>
		/// 作業フォルダ
		/// </summary>
		public string WorkPath
		{
			get { return workPath; }
			set { workPath = String.IsNullOrEmpty(value) ? Path.GetTempPath() : GetFile.LocalPath(value); }
		}

		/// <summary>
		/// 作業フォルダに空の一時ファイルを作成し、そのパスを返す
		/// </summary>
		public string GetTemporaryFileName()
		{
			return GetTemporaryFileName("");
		}

		/// <summary>
		/// 指定フォルダ ("" は作業フォルダ) に空の一時ファイルを作成し、そのパスを返す
		/// </summary>
		/// <remarks>
		/// フォルダを作成できない場合はシステムの一時フォルダに作成します。
		/// </remarks>
		public string GetTemporaryFileName(string path)
		{
			string folder = String.IsNullOrEmpty(path) ? workPath : GetFile.LocalPath(path);
			try
			{
				Directory.CreateDirectory(folder);
				return CreateFile(folder);
			}
			catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
			{
				return CreateFile(Path.GetTempPath());
			}
		}

		private string CreateFile(string folder)
		{
			for (;;)
			{
				string fileName = Path.Combine(folder, "cf" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".wkd");
				try
				{
					new FileStream(fileName, FileMode.CreateNew, FileAccess.Write).Close();
				}
				catch (IOException)
				{
					if (File.Exists(fileName))
					{
						continue;
					}
					throw;
				}
				fileList.Add(fileName);
				return fileName;
			}
		}

		/// <summary>
		/// このクラスで作成した一時ファイルを削除する
		/// </summary>
		public void RemoveAtWorkFile(string fileName)
		{
			if (fileList.Remove(fileName))
			{
				Delete(fileName);
			}
		}

		/// <summary>
		/// このクラスで作成した一時ファイルを削除する
		/// </summary>
		public void RemoveWorkFile(string fileName)
		{
			RemoveAtWorkFile(fileName);
		}

		/// <summary>
		/// このクラスで作成した一時ファイルをすべて削除する
		/// </summary>
		public void RemoveAllWorkFile()
		{
			foreach (string fileName in fileList)
			{
				Delete(fileName);
			}
			fileList.Clear();
		}

		/// <summary>
		/// ファイルを削除する (一時ファイル以外も削除できる)
		/// </summary>
		public void DeleteFile(string fileName)
		{
			fileList.Remove(fileName);
			Delete(fileName);
		}

		/// <summary>
		/// 一時ファイルをすべて削除する
		/// </summary>
		public void Dispose()
		{
			RemoveAllWorkFile();
		}

		private static void Delete(string fileName)
		{
			// A file that is still open elsewhere, or an empty name, is left as it is; that is no
			// error for the job.
			try
			{
				File.Delete(fileName);
			}
			catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException)
			{
			}
		}
	}
}
