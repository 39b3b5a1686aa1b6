using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		更新データリストクラス
	/// </summary>
	/// <remarks>
	/// PropChange の一覧です。後ろにあるものほど新しい変更です。
	/// </remarks>
	public class RenewalDataList : ArrayList
	{
		/// <summary>
		/// 指定IDの対象の変更を探す
		/// </summary>
		/// <param name="id">対象のID</param>
		/// <returns>見つからない場合は null</returns>
		public PropChange Find(long id)
		{
			foreach (PropChange propChange in this)
			{
				if (propChange.Id == id)
				{
					return propChange;
				}
			}
			return null;
		}

		/// <summary>
		/// 指定した変更を一番下(最新)へ移す
		/// </summary>
		/// <param name="propChange">移す変更</param>
		public void MoveBottom(PropChange propChange)
		{
			Remove(propChange);
			Add(propChange);
		}
	}
}
