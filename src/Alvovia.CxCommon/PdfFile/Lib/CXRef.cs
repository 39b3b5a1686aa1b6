using System.Collections;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		相互参照テーブルクラス
	/// </summary>
	/// <remarks>
	/// 番号を取ったすべてのオブジェクトを番号順に保持し、未出力のものを書き出してから xref セクションを出力します。
	/// </remarks>
	internal class CXRef
	{
		private PdfWriter writer;
		private ArrayList objectList = new ArrayList();

		public CXRef(PdfControl control, PdfWriter writer)
		{
			this.writer = writer;
		}

		/// <summary>
		/// 先頭エントリ (オブジェクト0、空きリストの先頭) から始める
		/// </summary>
		public void FirstEntry()
		{
			objectList.Clear();
		}

		/// <summary>
		/// オブジェクト登録 (PdfObject.Init で番号を取った順に呼ばれる)
		/// </summary>
		public void Add(PdfObject obj)
		{
			objectList.Add(obj);
		}

		/// <summary>
		/// まだ出力されていないオブジェクトを出力する
		/// </summary>
		public void WriteChild()
		{
			// Writing an object may register new ones (stream lengths, font files), so the count
			// is read on every pass and those are written in the same loop.
			for (int i = 0; i < objectList.Count; i++)
			{
				PdfObject obj = (PdfObject)objectList[i];
				if (obj.GetAddress() == PdfWriter.UNKNOWN_ADDRESS)
				{
					obj.Write();
				}
			}
		}

		/// <summary>
		/// 相互参照テーブル出力
		/// </summary>
		/// <param name="startXRef">xref セクションの開始位置</param>
		public EmPdfError Write(ref uint startXRef)
		{
			startXRef = writer.GetSize();
			writer.Write("xref");
			writer.WriteEOL();
			writer.Write("0 ");
			writer.Write(GetSize());
			writer.WriteEOL();
			// Every entry is exactly 20 bytes: 10-digit offset, 5-digit generation, type and CR LF.
			writer.Write("0000000000 65535 f");
			writer.WriteEOL();
			foreach (PdfObject obj in objectList)
			{
				if (obj.GetAddress() == PdfWriter.UNKNOWN_ADDRESS)
				{
					writer.Write("0000000000 00000 f");
				}
				else
				{
					writer.Write(obj.GetAddress().ToString("D10") + " 00000 n");
				}
				writer.WriteEOL();
			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// エントリ数 (オブジェクト0を含む)
		/// </summary>
		public long GetSize()
		{
			return objectList.Count + 1;
		}

		public void Close()
		{
			objectList.Clear();
		}
	}
}
