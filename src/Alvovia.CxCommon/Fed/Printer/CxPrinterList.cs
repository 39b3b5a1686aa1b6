using System;
using System.Collections;
using System.Drawing.Printing;

namespace Alvovia.CxCommon.Fed.Printer
{
	/// <summary>
	///		プリンタリストクラス
	/// </summary>
	public class CxPrinterList : IEnumerable
	{
		/// <summary>
		/// プリンタ(CxPrinter)の一覧
		/// </summary>
		private ArrayList list = new ArrayList();

		/// <summary>
		/// インストールされているプリンタの数を返す
		/// </summary>
		/// <returns>プリンタの数(一覧を取得できない場合は0)</returns>
		public static int GetInstalledPrintersCount()
		{
			try
			{
				return PrinterSettings.InstalledPrinters.Count;
			}
			catch
			{
				// 印刷システムが無い環境ではプリンタ無しとして扱う
				return 0;
			}
		}

		/// <summary>
		/// 指定位置のプリンタ
		/// </summary>
		public CxPrinter this[int index]
		{
			get { return (CxPrinter)list[index]; }
		}

		/// <summary>
		/// プリンタの数
		/// </summary>
		public int Count
		{
			get { return list.Count; }
		}

		/// <summary>
		/// プリンタを末尾に追加する
		/// </summary>
		/// <returns>追加した位置</returns>
		public int Add(CxPrinter printer)
		{
			return list.Add(printer);
		}

		/// <summary>
		/// 全てのプリンタを取り除く
		/// </summary>
		internal void Clear()
		{
			list.Clear();
		}

		/// <summary>
		/// 列挙子を返す
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return list.GetEnumerator();
		}
	}
}
