using System;
using System.Collections;
using System.Collections.Generic;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		プレビューページリストクラス
	/// </summary>
	/// <remarks>
	/// 文書の各フォーム (null は未読み込み) と、それをページにまとめるページ情報、ページごとの
	/// 編集オブジェクト (注釈) を持ちます。作業ファイルは Dispose で削除されます。
	/// </remarks>
	public class PreviewPageList : IEnumerable, IDisposable
	{
		/// <summary>フォームのリスト</summary>
		private ArrayList fedList = new ArrayList();
		/// <summary>ページ情報のリスト</summary>
		private List<PageInfo> pageInfoList = new List<PageInfo>();
		/// <summary>ページごとの編集オブジェクト (キー：ページのインデックス)</summary>
		private Dictionary<int, CxObjectList> editObjectLists = new Dictionary<int, CxObjectList>();
		/// <summary>文書名</summary>
		private string documentName = "";
		/// <summary>ヌルを空白にするか</summary>
		private bool nullBlank;
		/// <summary>拡張文字</summary>
		private ExtCharManager extCharMng;
		/// <summary>作業ファイル</summary>
		private WorkFile workFile;

		/// <summary>
		/// コンストラクタ (作業ファイルはシステムの一時フォルダ)
		/// </summary>
		public PreviewPageList()
			: this("")
		{
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="workPath">作業フォルダ</param>
		public PreviewPageList(string workPath)
		{
			workFile = new WorkFile(workPath);
		}

		/// <summary>
		/// フォーム
		/// </summary>
		public CxFedObject this[int index]
		{
			get { return (CxFedObject)fedList[index]; }
			set { fedList[index] = value; }
		}

		/// <summary>
		/// フォームの数
		/// </summary>
		public int Count
		{
			get { return fedList.Count; }
		}

		/// <summary>
		/// ページ数
		/// </summary>
		public int AllPages
		{
			get { return pageInfoList.Count; }
		}

		/// <summary>
		/// フォームを追加する
		/// </summary>
		/// <param name="fed">フォーム (null は未読み込み)</param>
		public void Add(CxFedObject fed)
		{
			fedList.Add(fed);
		}

		/// <summary>
		/// フォームのリストを空にする (フォームは破棄しない)
		/// </summary>
		public void Clear()
		{
			fedList.Clear();
		}

		/// <summary>
		/// ページ情報を追加する
		/// </summary>
		/// <param name="pageInfo">ページ情報</param>
		public void AddPageInfo(PageInfo pageInfo)
		{
			pageInfoList.Add(pageInfo);
		}

		/// <summary>
		/// ページ情報を取得する
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <returns>ページ情報 (範囲外は null)</returns>
		public PageInfo GetPageInfo(int pageIndex)
		{
			if (pageIndex < 0 || pageIndex >= pageInfoList.Count)
			{
				return null;
			}
			return pageInfoList[pageIndex];
		}

		/// <summary>
		/// ページの編集オブジェクトを取得する
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <returns>編集オブジェクト (ないときは null)</returns>
		public CxObjectList GetEditObjectList(int pageIndex)
		{
			CxObjectList objects;
			editObjectLists.TryGetValue(pageIndex, out objects);
			return objects;
		}

		/// <summary>
		/// ページの編集オブジェクトを登録する
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <param name="objects">編集オブジェクト</param>
		internal void AddEditObjectList(int pageIndex, CxObjectList objects)
		{
			editObjectLists[pageIndex] = objects;
		}

		/// <summary>
		/// 文書名
		/// </summary>
		public string DocumentName
		{
			get { return documentName; }
			set { documentName = value; }
		}

		/// <summary>
		/// ヌルを空白にするか
		/// </summary>
		public bool NullBlank
		{
			get { return nullBlank; }
			set { nullBlank = value; }
		}

		/// <summary>
		/// 拡張文字
		/// </summary>
		public ExtCharManager ExtCharMng
		{
			get { return extCharMng; }
			set { extCharMng = value; }
		}

		/// <summary>
		/// 作業ファイル
		/// </summary>
		public WorkFile WorkFile
		{
			get { return workFile; }
		}

		/// <summary>
		/// フォームと編集オブジェクトを破棄し、作業ファイルを削除する
		/// </summary>
		public void Dispose()
		{
			foreach (CxFedObject fed in fedList)
			{
				if (fed != null)
				{
					fed.Dispose();
				}
			}
			fedList.Clear();
			foreach (CxObjectList objects in editObjectLists.Values)
			{
				objects.Dispose();
			}
			editObjectLists.Clear();
			workFile.Dispose();
		}

		public IEnumerator GetEnumerator()
		{
			return fedList.GetEnumerator();
		}
	}
}
