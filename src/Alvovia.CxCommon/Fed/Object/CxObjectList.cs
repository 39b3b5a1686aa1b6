using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		オブジェクトリストクラス
	/// </summary>
	/// <remarks>
	/// CxLayer(またはグループ)が持つ CxObject の一覧です。後ろにあるものほど前面に描画されます。
	/// レイヤを持つ一覧へ追加したオブジェクトはそのレイヤを指します。レイヤ無し(null)の一覧は
	/// オブジェクトの所属を変えずに集めるだけです。
	/// </remarks>
	public class CxObjectList : IEnumerable, IDisposable
	{
		/// <summary>
		/// オブジェクト(CxObject)の一覧
		/// </summary>
		private ArrayList list;

		/// <summary>
		/// 所属レイヤ
		/// </summary>
		private CxLayer layer;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="layer">所属レイヤ(null可)</param>
		public CxObjectList(CxLayer layer)
		{
			this.list = new ArrayList();
			this.layer = layer;
		}

		/// <summary>
		/// 指定位置のオブジェクト
		/// </summary>
		public CxObject this[int index]
		{
			get { return (CxObject)list[index]; }
		}

		/// <summary>
		/// 指定した名前のオブジェクト(無い場合は null)
		/// </summary>
		public CxObject this[string name]
		{
			get
			{
				foreach (CxObject obj in list)
				{
					if (obj.Name == name)
					{
						return obj;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// オブジェクトの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// 所属レイヤ。設定すると一覧の全オブジェクトがそのレイヤを指します。
		/// </summary>
		public CxLayer Layer
		{
			get { return layer; }
			set
			{
				layer = value;
				foreach (CxObject obj in list)
				{
					obj.Layer = value;
				}
			}
		}

		/// <summary>
		/// オブジェクトを末尾(最前面)に追加する
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(CxObject obj)
		{
			if (layer != null)
			{
				obj.Layer = layer;
			}
			return list.Add(obj);
		}

		/// <summary>
		/// オブジェクトを取り除く
		/// </summary>
		public void Remove(CxObject obj)
		{
			list.Remove(obj);
		}

		/// <summary>
		/// 全てのオブジェクトを取り除く(解放はしない)
		/// </summary>
		public void Clear()
		{
			list.Clear();
		}

		/// <summary>
		/// イメージの画像データ(キャッシュ)を破棄する
		/// </summary>
		public void ClearImageDatas()
		{
			foreach (CxObject obj in list)
			{
				if (obj is CxImage)
				{
					((CxImage)obj).ClearImageData();
				}
				else if (obj is CxGroup)
				{
					((CxGroup)obj).ObjectList.ClearImageDatas();
				}
			}
		}

		/// <summary>
		/// コピー元と同じオブジェクト構成にする
		/// </summary>
		/// <remarks>
		/// ObjectID の同じオブジェクトへは値を写し(インスタンスはそのまま)、無いオブジェクトは
		/// 複製します。並びはコピー元の描画順になります。
		/// </remarks>
		public void Copy(CxObjectList src)
		{
			CxFedObject.CopyItems(list, src);
			if (layer != null)
			{
				foreach (CxObject obj in list)
				{
					obj.Layer = layer;
				}
			}
		}

		/// <summary>
		/// オブジェクトの描画順を変える
		/// </summary>
		/// <param name="obj">移すオブジェクト</param>
		/// <param name="newIndex">移動先の位置(0:最背面)</param>
		public void ObjectPositionMove(CxObject obj, int newIndex)
		{
			CxFedObject.MoveItem(list, obj, newIndex);
		}

		/// <summary>
		/// 全てのオブジェクトを解放して取り除く
		/// </summary>
		public void Dispose()
		{
			foreach (CxObject obj in list)
			{
				obj.Dispose();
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
