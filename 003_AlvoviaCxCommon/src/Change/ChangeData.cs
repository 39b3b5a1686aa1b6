// SKELETON: bodies to be written (area B)
using System;
using System.Collections;
using System.Drawing;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		プロパティ変更データクラス
	/// </summary>
	public class ChangeData
	{
		public ChangeData() { throw new NotImplementedException(); }
		public EmPropertyId ChangeId { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public object Data { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int Length { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref string target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref long target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref int target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref short target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref ulong target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref bool target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Color target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref byte[] target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref ArrayList target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Rectangle target, object data) { throw new NotImplementedException(); }
		public static void ChangeSub(ref ChangeList before, EmPropertyId id, ref Point[] target, object data) { throw new NotImplementedException(); }
	}
}
