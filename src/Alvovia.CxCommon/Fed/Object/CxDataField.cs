using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// DataField の概要の説明です。
	/// </summary>
	public class CxDataField : CxData
	{
		/// <summary>
		/// A data item of field type; it adds no fields, so Copy and Clone only keep the concrete
		/// type.
		/// </summary>
		public CxDataField()
		{
			objectType = EmObjectType.DataField;
		}
		/// <summary>
		/// コピーする
		/// </summary>
		/// <param name="obj">コピーもと</param>
		public override void Copy(CxBaseClass obj)
		{
			base.Copy(obj);
		
		}
		/// <summary>
		/// クローンする
		/// </summary>
		/// <returns>クローン物</returns>
		public override CxBaseClass Clone()
		{
			// It is built as CxDataField so the clone keeps the derived type rather than becoming
			// a plain CxData.
			CxDataField wObj = new CxDataField();
			wObj.Copy(this);
			return wObj;
		}

	}
}
