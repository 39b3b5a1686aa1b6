using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		プロパティ変更データリストクラス
	/// </summary>
	public class ChangeList : IEnumerable
	{
		/// <summary>
		/// 変更データ(ChangeData)の一覧
		/// </summary>
		private ArrayList list;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChangeList()
		{
			list = new ArrayList();
		}

		/// <summary>
		/// 指定位置の変更データ
		/// </summary>
		public ChangeData this[int index]
		{
			get { return (ChangeData)list[index]; }
		}

		/// <summary>
		/// 変更データの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// 変更データを末尾に追加する
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(ChangeData data)
		{
			return list.Add(data);
		}

		/// <summary>
		/// 変更データを取り除く
		/// </summary>
		public void Remove(ChangeData data)
		{
			list.Remove(data);
		}

		/// <summary>
		/// 全ての変更データを取り除く
		/// </summary>
		public void Clear()
		{
			list.Clear();
		}

		/// <summary>
		/// 列挙子を返す
		/// </summary>
		/// <remarks>
		/// 列挙中に Remove されても列挙を続けられるよう、呼び出し時点の写しを列挙します。
		/// </remarks>
		public IEnumerator GetEnumerator()
		{
			return list.ToArray().GetEnumerator();
		}
	}
}
