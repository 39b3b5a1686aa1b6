using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		更新データクラス
	/// </summary>
	/// <remarks>
	/// 帳票(フォーム)に対する１出力ページ分の更新データです。各一覧は PropChange を持つ
	/// RenewalDataList、DrawObjectList はレイヤのIndexをキーとした追加描画物(CxObjectList)です。
	/// </remarks>
	public class RenewalData
	{
		/// <summary>
		/// フォーム番号
		/// </summary>
		private int formNo;

		/// <summary>
		/// プリンタの変更
		/// </summary>
		private RenewalDataList printersList;

		/// <summary>
		/// 帳票の変更
		/// </summary>
		private RenewalDataList formsList;

		/// <summary>
		/// ページの変更
		/// </summary>
		private RenewalDataList pageList;

		/// <summary>
		/// レイヤの変更
		/// </summary>
		private RenewalDataList layersList;

		/// <summary>
		/// オブジェクトの変更
		/// </summary>
		private RenewalDataList objectsList;

		/// <summary>
		/// レイヤ別の追加描画物
		/// </summary>
		private SortedList drawObjectList;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public RenewalData()
		{
			formNo = 0;
			printersList = new RenewalDataList();
			formsList = new RenewalDataList();
			pageList = new RenewalDataList();
			layersList = new RenewalDataList();
			objectsList = new RenewalDataList();
			drawObjectList = new SortedList();
		}

		/// <summary>
		/// フォーム番号のプロパティ
		/// </summary>
		public int FormNo
		{
			get { return formNo; }
			set { formNo = value; }
		}

		/// <summary>
		/// プリンタの変更のプロパティ
		/// </summary>
		public ArrayList PrintersList
		{
			get { return printersList; }
		}

		/// <summary>
		/// 帳票の変更のプロパティ
		/// </summary>
		public ArrayList FormsList
		{
			get { return formsList; }
		}

		/// <summary>
		/// ページの変更のプロパティ
		/// </summary>
		public ArrayList PageList
		{
			get { return pageList; }
		}

		/// <summary>
		/// レイヤの変更のプロパティ
		/// </summary>
		public ArrayList LayersList
		{
			get { return layersList; }
		}

		/// <summary>
		/// オブジェクトの変更のプロパティ
		/// </summary>
		public ArrayList ObjectsList
		{
			get { return objectsList; }
		}

		/// <summary>
		/// レイヤ別の追加描画物のプロパティ
		/// </summary>
		public SortedList DrawObjectList
		{
			get { return drawObjectList; }
		}

		/// <summary>
		/// 全ての更新データを破棄する
		/// </summary>
		public void Clear()
		{
			printersList.Clear();
			formsList.Clear();
			pageList.Clear();
			layersList.Clear();
			objectsList.Clear();
			drawObjectList.Clear();
		}
	}
}
