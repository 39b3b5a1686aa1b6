using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		ページリストクラス
	/// </summary>
	/// <remarks>
	/// CxFedObject が持つ CxPage の一覧です。追加したページは持ち主の CxFedObject を指します。
	/// </remarks>
	public class CxPageList : IEnumerable
	{
		/// <summary>
		/// ページ(CxPage)の一覧
		/// </summary>
		private ArrayList list;

		/// <summary>
		/// 持ち主の帳票
		/// </summary>
		private CxFedObject owner;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="owner">持ち主の帳票</param>
		internal CxPageList(CxFedObject owner)
		{
			this.list = new ArrayList();
			this.owner = owner;
		}

		/// <summary>
		/// 指定位置のページ
		/// </summary>
		public CxPage this[int index]
		{
			get { return (CxPage)list[index]; }
		}

		/// <summary>
		/// 指定した名前のページ(無い場合は null)
		/// </summary>
		public CxPage this[string name]
		{
			get
			{
				foreach (CxPage page in list)
				{
					if (page.Name == name)
					{
						return page;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// ページの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// ページを末尾に追加する
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(CxPage page)
		{
			page.FedObject = owner;
			return list.Add(page);
		}

		/// <summary>
		/// コピー元と同じページ構成にする(ObjectIDの同じページへは値を写し、無いページは複製する)
		/// </summary>
		internal void Copy(CxPageList src)
		{
			CxFedObject.CopyItems(list, src);
			foreach (CxPage page in list)
			{
				page.FedObject = owner;
			}
		}

		/// <summary>
		/// 全てのページを解放して取り除く
		/// </summary>
		internal void Dispose()
		{
			foreach (CxPage page in list)
			{
				page.Dispose();
			}
			list.Clear();
		}

		/// <summary>
		/// 列挙子を返す
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return list.GetEnumerator();
		}
	}
}
