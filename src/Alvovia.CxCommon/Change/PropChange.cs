using System;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		対象ごとのプロパティ変更クラス
	/// </summary>
	/// <remarks>
	/// プリンタ・帳票・ページ・レイヤ・オブジェクトのいずれか１つ(Id = ObjectID)に対する変更の一覧です。
	/// </remarks>
	public class PropChange
	{
		/// <summary>
		/// 対象のID
		/// </summary>
		private long id;

		/// <summary>
		/// 変更データの一覧
		/// </summary>
		private ChangeList changeList;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public PropChange()
		{
			id = 0;
			changeList = new ChangeList();
		}

		/// <summary>
		/// 対象のIDのプロパティ
		/// </summary>
		public long Id
		{
			get { return id; }
			set { id = value; }
		}

		/// <summary>
		/// 変更データの一覧のプロパティ
		/// </summary>
		public ChangeList ChangeList
		{
			get { return changeList; }
		}
	}
}
