using System;
using System.Collections;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		フォーム(Fed)データクラス
	/// </summary>
	/// <remarks>
	/// 帳票１つ分(文書では１ページ分)のデータです。ヘッダ、ページ、プリンタ設定、使用フォント、
	/// 作業ファイルを持ちます。
	/// </remarks>
	public class CxFedObject : IDisposable
	{
		/// <summary>
		/// 文書内のページ番号
		/// </summary>
		private int index;

		/// <summary>
		/// ヘッダ
		/// </summary>
		private CxHeader header;

		/// <summary>
		/// ページの一覧
		/// </summary>
		private CxPageList pageList;

		/// <summary>
		/// プリンタ設定の一覧
		/// </summary>
		private CxPrinterList printerList;

		/// <summary>
		/// 使用フォントの一覧
		/// </summary>
		private CxFontList fontList;

		/// <summary>
		/// 作業ファイル
		/// </summary>
		private WorkFile workFile;

		/// <summary>
		/// Index から オブジェクトを引く表
		/// </summary>
		private Hashtable indexList;

		/// <summary>
		/// ObjectID から ページ・レイヤ・オブジェクトを引く表
		/// </summary>
		private Hashtable objectIdList;

		/// <summary>
		/// コンストラクタ(作業ファイルは一時フォルダに作ります)
		/// </summary>
		public CxFedObject() : this(string.Empty)
		{
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="workPath">作業ファイルのフォルダ</param>
		public CxFedObject(string workPath)
		{
			index = 0;
			header = new CxHeader();
			pageList = new CxPageList(this);
			printerList = new CxPrinterList();
			fontList = new CxFontList();
			workFile = new WorkFile(workPath);
		}

		/// <summary>
		/// 解放(ページを解放し、作業ファイルを削除します)
		/// </summary>
		public void Dispose()
		{
			pageList.Dispose();
			workFile.Dispose();
			indexList = null;
			objectIdList = null;
		}

		/// <summary>
		/// 文書内のページ番号のプロパティ
		/// </summary>
		public int Index
		{
			get { return index; }
			set { index = value; }
		}

		/// <summary>
		/// ヘッダのプロパティ
		/// </summary>
		public CxHeader Header
		{
			get { return header; }
		}

		/// <summary>
		/// ページの一覧のプロパティ
		/// </summary>
		public CxPageList PageList
		{
			get { return pageList; }
		}

		/// <summary>
		/// プリンタ設定の一覧のプロパティ
		/// </summary>
		public CxPrinterList PrinterList
		{
			get { return printerList; }
		}

		/// <summary>
		/// 使用フォントの一覧のプロパティ
		/// </summary>
		public CxFontList FontList
		{
			get { return fontList; }
		}

		/// <summary>
		/// 作業ファイルのプロパティ
		/// </summary>
		public WorkFile WorkFile
		{
			get { return workFile; }
		}

		/// <summary>
		/// 複製する(作業ファイルは同じフォルダの別管理になります)
		/// </summary>
		public CxFedObject Clone()
		{
			CxFedObject dst = new CxFedObject(workFile.WorkPath);
			dst.Copy(this);
			return dst;
		}

		/// <summary>
		/// コピー元の内容にする
		/// </summary>
		/// <remarks>
		/// ページ・レイヤ・オブジェクトは ObjectID の同じものへ値を写すので、既に持っている
		/// インスタンスはそのまま使われ、並びはコピー元の順になります。プリンタとフォントは
		/// コピー元の複製に置き換えます。
		/// </remarks>
		/// <param name="src">コピー元</param>
		public void Copy(CxFedObject src)
		{
			index = src.index;
			((CxBaseClass)header).Copy(src.header);
			header.Copy(src.header);
			pageList.Copy(src.pageList);
			printerList.Clear();
			foreach (CxPrinter printer in src.printerList)
			{
				printerList.Add((CxPrinter)printer.Clone());
			}
			fontList.Clear();
			foreach (CxFont font in src.fontList)
			{
				fontList.Add((CxFont)font.Clone());
			}
			indexList = null;
			objectIdList = null;
		}

		/// <summary>
		/// イメージの画像データ(キャッシュ)を破棄する
		/// </summary>
		public void ClearImageDatas()
		{
			foreach (CxPage page in pageList)
			{
				foreach (CxLayer layer in page.LayerList)
				{
					layer.ObjectList.ClearImageDatas();
				}
			}
		}

		/// <summary>
		/// Index からオブジェクトを引く表を作る(同じIndexが複数ある場合は先のもの)
		/// </summary>
		public void CreateIndexList()
		{
			indexList = new Hashtable();
			foreach (CxObject obj in GetObjects(false))
			{
				if (!indexList.ContainsKey(obj.Index))
				{
					indexList.Add(obj.Index, obj);
				}
			}
		}

		/// <summary>
		/// ObjectID からページ・レイヤ・オブジェクト(グループ内、リストのセルを含む)を引く表を作る
		/// </summary>
		public void CreateObjectIdList()
		{
			objectIdList = new Hashtable();
			foreach (CxPage page in pageList)
			{
				objectIdList[page.ObjectID] = page;
				foreach (CxLayer layer in page.LayerList)
				{
					objectIdList[layer.ObjectID] = layer;
				}
			}
			foreach (CxObject obj in GetObjects(true))
			{
				objectIdList[obj.ObjectID] = obj;
			}
		}

		/// <summary>
		/// 全オブジェクトの Index を、ページ・レイヤ・描画順(グループ内を含む)の通し番号に振り直す
		/// </summary>
		public void RecalcObjectIndex()
		{
			int no = 0;
			foreach (CxObject obj in GetObjects(false))
			{
				obj.Index = no++;
			}
			indexList = null;
		}

		/// <summary>
		/// 名前からオブジェクトを探す
		/// </summary>
		/// <param name="name">オブジェクト名</param>
		/// <returns>無い場合は null</returns>
		public CxObject FindObjectByName(string name)
		{
			foreach (CxObject obj in GetObjects(false))
			{
				if (obj.Name == name)
				{
					return obj;
				}
			}
			return null;
		}

		/// <summary>
		/// ObjectID からページ・レイヤ・オブジェクトを探す
		/// </summary>
		/// <param name="objectId">ObjectID</param>
		/// <returns>無い場合は null</returns>
		public CxBaseClass FindObjectIdClass(ulong objectId)
		{
			if (objectIdList == null)
			{
				CreateObjectIdList();
			}
			return (CxBaseClass)objectIdList[objectId];
		}

		/// <summary>
		/// Index からオブジェクトを探す
		/// </summary>
		/// <param name="index">オブジェクトの Index</param>
		/// <returns>無い場合は null</returns>
		public CxBaseClass FindIndexClass(int index)
		{
			if (indexList == null)
			{
				CreateIndexList();
			}
			return (CxBaseClass)indexList[index];
		}

		/// <summary>
		/// 作業ファイルを１つ作り、そのファイル名を返す
		/// </summary>
		public string WorkFileName()
		{
			return workFile.GetTemporaryFileName();
		}

		/// <summary>
		/// 全ページ・全レイヤのオブジェクトを描画順に列挙する(グループ内を含む)
		/// </summary>
		/// <param name="listCells">リストのセルも含める場合は true</param>
		private ArrayList GetObjects(bool listCells)
		{
			ArrayList objects = new ArrayList();
			foreach (CxPage page in pageList)
			{
				foreach (CxLayer layer in page.LayerList)
				{
					AddObjects(objects, layer.ObjectList, listCells);
				}
			}
			return objects;
		}

		/// <summary>
		/// オブジェクトの一覧を列挙用の一覧へ加える
		/// </summary>
		private static void AddObjects(ArrayList objects, CxObjectList objectList, bool listCells)
		{
			foreach (CxObject obj in objectList)
			{
				objects.Add(obj);
				if (obj is CxGroup)
				{
					AddObjects(objects, ((CxGroup)obj).ObjectList, listCells);
				}
				else if (listCells && obj is CxList)
				{
					CxList list = (CxList)obj;
					for (short row = 0; row < list.Rows; row++)
					{
						for (short col = 0; col < list.Columns; col++)
						{
							CxDataField cell = list.GetCellData(col, row);
							if (cell != null)
							{
								objects.Add(cell);
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// 一覧をコピー元と同じ構成にする
		/// </summary>
		/// <remarks>
		/// コピー元の並びで、ObjectID の同じ要素があればその要素へ値を写し、無ければ複製を置きます。
		/// コピー元に無い要素は一覧から外れます。
		/// </remarks>
		/// <param name="items">写し先の一覧</param>
		/// <param name="source">コピー元の要素(CxBaseClass)</param>
		internal static void CopyItems(ArrayList items, IEnumerable source)
		{
			ArrayList copied = new ArrayList();
			foreach (CxBaseClass src in source)
			{
				CxBaseClass dst = null;
				foreach (CxBaseClass item in items)
				{
					if (item.ObjectID == src.ObjectID && item.GetType() == src.GetType())
					{
						dst = item;
						break;
					}
				}
				if (dst == null)
				{
					dst = src.Clone();
				}
				else
				{
					items.Remove(dst);
					dst.Copy(src);
				}
				copied.Add(dst);
			}
			items.Clear();
			items.AddRange(copied);
		}

		/// <summary>
		/// 一覧の中で要素を指定位置へ移す(位置は一覧の範囲に収めます)
		/// </summary>
		internal static void MoveItem(ArrayList items, object item, int newIndex)
		{
			if (!items.Contains(item))
			{
				return;
			}
			items.Remove(item);
			newIndex = Math.Max(0, Math.Min(newIndex, items.Count));
			items.Insert(newIndex, item);
		}
	}
}
