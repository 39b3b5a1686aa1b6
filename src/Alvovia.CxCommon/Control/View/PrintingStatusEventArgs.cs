using System;

namespace Alvovia.CxCommon.Control.View
{
	public class PrintingStatusEventArgs
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public PrintingStatusEventArgs()
		{
			this.Cancel	= false;
			this.Status	= EmPrintingStatus.NoError;
			// Page is 0 before printing starts; printed pages count from 1.
			this.Page	= 0;
		}
		/// <summary>
		/// 表示の更新を中止する場合はtrue
		/// </summary>
		public Boolean Cancel;
		/// <summary>
		/// 表示の状態
		/// </summary>
		public EmPrintingStatus Status;
		/// <summary>
		/// 現在印刷しているページ 1～
		/// </summary>
		public Int64 Page; 
	}
}
