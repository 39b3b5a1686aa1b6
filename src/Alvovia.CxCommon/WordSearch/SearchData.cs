using System;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.WordSearch
{
	/// <summary>
	///		検索結果データクラス
	/// </summary>
	/// <remarks>
	///		CxText.Search が一致箇所ごとに作成し、WordSearch がページ情報を設定します。
	/// </remarks>
	public class SearchData
	{
		private CxText	obj;			// 一致したテキストオブジェクト
		private int		pageNo;			// ページ番号(0から)
		private int		pageIndex;		// CxFedObject のインデックス
		private int		viewIndex;		// 表示ウィンドウのインデックス
		private short	row;			// 一致した行
		private int		startPos;		// 一致した開始位置
		private int		lenght;			// 一致した文字数

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public SearchData()
		{
			obj = null;
			pageNo = 0;
			pageIndex = 0;
			viewIndex = 0;
			row = 0;
			startPos = 0;
			lenght = 0;
		}

		/// <summary>
		///		一致したテキストオブジェクト
		/// </summary>
		public CxText Object
		{
			get {return obj;}
			set {obj = value;}
		}

		/// <summary>
		///		ページ番号
		/// </summary>
		public int PageNo
		{
			get {return pageNo;}
			set {pageNo = value;}
		}

		/// <summary>
		///		ページのインデックス(CxFedObject.Index)
		/// </summary>
		public int PageIndex
		{
			get {return pageIndex;}
			set {pageIndex = value;}
		}

		/// <summary>
		///		表示ウィンドウのインデックス
		/// </summary>
		public int ViewIndex
		{
			get {return viewIndex;}
			set {viewIndex = value;}
		}

		/// <summary>
		///		一致した行
		/// </summary>
		public short Row
		{
			get {return row;}
			set {row = value;}
		}

		/// <summary>
		///		一致した開始位置
		/// </summary>
		public int StartPos
		{
			get {return startPos;}
			set {startPos = value;}
		}

		/// <summary>
		///		一致した文字数 (名前は呼び出し側の綴りのまま)
		/// </summary>
		public int Lenght
		{
			get {return lenght;}
			set {lenght = value;}
		}
	}
}
