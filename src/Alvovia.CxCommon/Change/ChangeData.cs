using System;
using System.Collections;
using System.Drawing;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		プロパティ変更データクラス
	/// </summary>
	/// <remarks>
	/// ChangeProperty で変更した１プロパティ分の記録です。Data には変更後の値を持ちます
	/// (更新データとして文書ファイルへ書き出され、読み込み時に同じプロパティへ再び設定されます)。
	/// </remarks>
	public class ChangeData
	{
		/// <summary>
		/// 変更したプロパティID
		/// </summary>
		private EmPropertyId changeId;

		/// <summary>
		/// 変更後の値
		/// </summary>
		private object data;

		/// <summary>
		/// 値の長さ(文字列・配列の要素数。それ以外は0)
		/// </summary>
		private int length;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChangeData()
		{
			changeId = EmPropertyId.None;
			data = null;
			length = 0;
		}

		/// <summary>
		/// 変更したプロパティIDのプロパティ
		/// </summary>
		public EmPropertyId ChangeId
		{
			get { return changeId; }
			set { changeId = value; }
		}

		/// <summary>
		/// 変更後の値のプロパティ
		/// </summary>
		public object Data
		{
			get { return data; }
			set { data = value; }
		}

		/// <summary>
		/// 値の長さのプロパティ
		/// </summary>
		public int Length
		{
			get { return length; }
			set { length = value; }
		}

		#region ChangeSub
		/// <summary>
		/// 文字列プロパティを変更し、変更を記録する
		/// </summary>
		/// <param name="before">変更リスト(nullの場合は記録しない)</param>
		/// <param name="id">プロパティID</param>
		/// <param name="target">変更するメンバ</param>
		/// <param name="data">値</param>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref string target, object data)
		{
			target = Convert.ToString(data);
			AddChange(before, id, target, target.Length);
		}

		/// <summary>
		/// long プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref long target, object data)
		{
			target = Convert.ToInt64(data);
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// int プロパティ(列挙値を含む)を変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref int target, object data)
		{
			target = Convert.ToInt32(data);
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// short プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref short target, object data)
		{
			target = Convert.ToInt16(data);
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// ulong プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref ulong target, object data)
		{
			target = Convert.ToUInt64(data);
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// bool プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref bool target, object data)
		{
			target = Convert.ToBoolean(data);
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// 色プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Color target, object data)
		{
			target = (Color)data;
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// バイト配列プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref byte[] target, object data)
		{
			target = (byte[])data;
			AddChange(before, id, target, target == null ? 0 : target.Length);
		}

		/// <summary>
		/// リストプロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref ArrayList target, object data)
		{
			target = (ArrayList)data;
			AddChange(before, id, target, target == null ? 0 : target.Count);
		}

		/// <summary>
		/// 矩形プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Rectangle target, object data)
		{
			target = (Rectangle)data;
			AddChange(before, id, target, 0);
		}

		/// <summary>
		/// 座標配列プロパティを変更し、変更を記録する
		/// </summary>
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Point[] target, object data)
		{
			target = (Point[])data;
			AddChange(before, id, target, target == null ? 0 : target.Length);
		}

		/// <summary>
		/// 変更リストへ変更後の値を追加する
		/// </summary>
		/// <param name="before">変更リスト(nullの場合は何もしない)</param>
		/// <param name="id">プロパティID</param>
		/// <param name="value">変更後の値</param>
		/// <param name="length">値の長さ</param>
		private static void AddChange(ChangeList before, EmPropertyId id, object value, int length)
		{
			if (before == null)
			{
				return;
			}
			ChangeData change = new ChangeData();
			change.changeId = id;
			change.data = value;
			change.length = length;
			before.Add(change);
		}
		#endregion
	}
}
