// SKELETON: bodies to be written (area I)
using System;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.WordSearch
{
	/// <summary>
	///		検索結果データクラス
	/// </summary>
	public class SearchData
	{
		public SearchData() { throw new NotImplementedException(); }
		public CxText Object { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int PageNo { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int PageIndex { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int ViewIndex { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public short Row { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int StartPos { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int Lenght { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
	}
}
