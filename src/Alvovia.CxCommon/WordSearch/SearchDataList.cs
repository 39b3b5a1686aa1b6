using System;
using System.Collections;

namespace Alvovia.CxCommon.WordSearch
{
	/// <summary>
	///		検索結果リストクラス
	/// </summary>
	public class SearchDataList : IEnumerable
	{
		private ArrayList list;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public SearchDataList()
		{
			list = new ArrayList();
		}

		/// <summary>
		///		インデクサ
		/// </summary>
		public SearchData this[int index]
		{
			get {return (SearchData)list[index];}
		}

		/// <summary>
		///		件数
		/// </summary>
		public int Count
		{
			get {return list.Count;}
		}

		/// <summary>
		///		検索結果を追加します
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(SearchData data)
		{
			return list.Add(data);
		}

		/// <summary>
		///		全削除
		/// </summary>
		public void Clear()
		{
			list.Clear();
		}

		/// <summary>
		///		列挙子
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return list.GetEnumerator();
		}
	}
}
