using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		レイヤーリストクラス
	/// </summary>
	/// <remarks>
	/// CxPage が持つ CxLayer の一覧です。0 番目が表示順の一番下、Count-1 番目が一番上です。
	/// 追加したレイヤは持ち主のページを指します。
	/// </remarks>
	public class CxLayerList : IEnumerable, IDisposable
	{
		/// <summary>
		/// レイヤ(CxLayer)の一覧
		/// </summary>
		private ArrayList list;

		/// <summary>
		/// 持ち主のページ
		/// </summary>
		private CxPage owner;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="owner">持ち主のページ</param>
		public CxLayerList(CxPage owner)
		{
			this.list = new ArrayList();
			this.owner = owner;
		}

		/// <summary>
		/// 指定位置のレイヤ
		/// </summary>
		public CxLayer this[int index]
		{
			get { return (CxLayer)list[index]; }
		}

		/// <summary>
		/// 指定した名前のレイヤ(無い場合は null)
		/// </summary>
		public CxLayer this[string name]
		{
			get
			{
				foreach (CxLayer layer in list)
				{
					if (layer.Name == name)
					{
						return layer;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// レイヤの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// レイヤを末尾(表示順の一番上)に追加する
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(CxLayer layer)
		{
			layer.Page = owner;
			return list.Add(layer);
		}

		/// <summary>
		/// コピー元と同じレイヤ構成にする
		/// </summary>
		/// <remarks>
		/// ObjectID の同じレイヤへは値を写し(インスタンスはそのまま)、無いレイヤは複製します。
		/// 並びはコピー元の表示順になります。
		/// </remarks>
		public void Copy(CxLayerList src)
		{
			CxFedObject.CopyItems(list, src);
			foreach (CxLayer layer in list)
			{
				layer.Page = owner;
			}
		}

		/// <summary>
		/// レイヤの表示順を変える
		/// </summary>
		/// <param name="layer">移すレイヤ</param>
		/// <param name="newIndex">移動先の位置(0:一番下)</param>
		public void LayerPositionMove(CxLayer layer, int newIndex)
		{
			CxFedObject.MoveItem(list, layer, newIndex);
		}

		/// <summary>
		/// 全てのレイヤを解放して取り除く
		/// </summary>
		public void Dispose()
		{
			foreach (CxLayer layer in list)
			{
				layer.Dispose();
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
