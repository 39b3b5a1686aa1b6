/*
 * List field object that wraps a CxList grid of cells. SetMember creates one CnDataField per grid
 * cell and stores each instance twice: in columns, indexed [column,row], and in rows, indexed
 * [row,column]. Cell reads, writes and merge lookups go through columns. ListColumns and ListRows
 * copy these cells into jagged arrays on first access. LoadDataFile finds and reads a CSV file,
 * and SetCSVTextData fills the cells row by row. Merges are sent to ChangeProperty as
 * colon-separated coordinate strings. SetMember must run before any grid member is used, because
 * both arrays stay null until then.
 */
using System;
using System.Collections;
using System.Text;
using System.ComponentModel;

using Alvovia.CxCommon;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.Object
{
	#region CnListField

	/// <summary>
	/// リスト型フィールドオブジェクト。
	/// </summary>
	/// <since>1.0</since>
	/// <version>1.0</version>
	public class CnListField : CnDataField
	{
		#region フィールド

		private const char SPLIT_CHAR = ',';
		private const char DOUBLE_QUOT = '"';

		/// <summary>
		/// Compared against the upper-cased extension of the resolved path, so ".csv" and ".Csv"
		/// also match.
		/// </summary>
		private const string CSV_DOCUMENT_EXT = ".CSV";

		/// <summary>
		/// Primary grid, sized from CxList.Columns by CxList.Rows in SetMember and read by every
		/// cell accessor.
		/// </summary>
		private CnText[,] columns;
		/// <summary>
		/// Transposed view holding the same cell objects as columns; it supplies the row count for
		/// the jagged views and the walk order in SetLayerMode.
		/// </summary>
		private CnText[,] rows;

		/// <summary>
		/// Jagged copies built on first read of ListColumns and ListRows and returned unchanged on
		/// later reads.
		/// </summary>
		private CnText[][] listColumns;
		private CnText[][] listRows;

		#endregion フィールド

		#region プロパティ

		/// <summary>
		/// CSV形式のデータ文字列を内部に持つプロパティです。
		/// </summary>
		internal string inText = "";

		#endregion プロパティ

		#region コンストラクタ

		/// <summary>
		/// ユーザが、オブジェクトインスタンスを直接インスタンスすることは出来ません。
		/// </summary>
		/// <since>1.0</since>
		internal CnListField()
		{
		}

		#endregion コンストラクタ

		#region 公開プロパティ

		/// <summary>
		/// リスト型フィールドオブジェクトのCnTextオブジェクトを配列にまとめて返します。配列は{列,行}とし、[0,0]から始まります。
		/// </summary>
		/// <since>1.5 ※ 場所,項目名変更  1.6 ※ Obsolete属性付加</since>
		/// <version>1.0</version>
		[Obsolete("今後はCnListField.ListColumns[][]を使用してください。")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public CnText[,] Columns
		{
			get
			{
				CoReports.WriteLogProperty(1, columns, null);
				return columns;
			}
		}

		/// <summary>
		/// リスト型フィールドオブジェクトのCnTextオブジェクトを配列にまとめて返します。配列は{列,行}とし、[0][0]から始まります。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public CnText[][] ListColumns
		{
			get
			{
				CoReports.WriteLogProperty(1, listColumns, null);

				// The outer length is the column count and the inner length is the row count,
				// filled through ListCell(i, j). For example, a 3-column, 2-row list gives 3
				// arrays of 2 cells each, and listColumns[2][1] is columns[2,1].
				if (listColumns == null)
				{
					CoReports.Logger.outLogFlg = false;

					listColumns = new CnText[columns.GetLength(0)][];
					for (short i = 0; i < columns.GetLength(0); i++)
					{
						listColumns[i] = new CnText[rows.GetLength(0)];
						for (short j = 0; j < rows.GetLength(0); j++)
						{
							listColumns[i][j] = ListCell(i, j);
						}
					}
				}

				return listColumns;
			}
		}
		
		/// <summary>
		/// リスト型フィールドオブジェクトのCnTextオブジェクトを配列にまとめて返します。配列は{行,列}とし、[0,0]から始まります。
		/// </summary>
		/// <since>1.5 ※ 場所,項目名変更  1.6 ※ Obsolete属性付加</since>
		/// <version>1.0</version>
		[Obsolete("今後はCnListField.ListRows[][]を使用してください。")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public CnText[,] Rows
		{
			get
			{
				CoReports.WriteLogProperty(1, rows, null);
				return rows;
			}
		}

		/// <summary>
		/// リスト型フィールドオブジェクトのCnTextオブジェクトを配列にまとめて返します。配列は{行,列}とし、[0][0]から始まります。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public CnText[][] ListRows
		{
			get
			{
				CoReports.WriteLogProperty(1, listRows, null);

				if (listRows == null)
				{
					CoReports.Logger.outLogFlg = false;

					// Transposed fill, so listRows[i][j] is ListCell(j, i). For example,
					// listRows[1][2] and listColumns[2][1] are the same cell.
					listRows = new CnText[rows.GetLength(0)][];
					for (short i = 0; i < rows.GetLength(0); i++)
					{
						listRows[i] = new CnText[columns.GetLength(0)];
						for (short j = 0; j < columns.GetLength(0); j++)
						{
							listRows[i][j] = ListCell(j, i);
						}
					}
				}

				return listRows;
			}
		}

		/// <summary>
		/// リスト型フィールドオブジェクトの表示列数をlong値で取得・設定します。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public long VisibleColumns
		{
			get
			{
				return Convert.ToInt64(GetProperty(EmPropertyId.ListVisibleColumns));
			}
			
			set
			{
				// Values outside 1 through the ListColumns property are reported as
				// InvalIdVisibleColumns before the property change.
				if (value < 1 ||
					value > (Convert.ToInt64(GetProperty(EmPropertyId.ListColumns))))
				{
					CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdVisibleColumns"));
				}
				ChangeProperty(EmPropertyId.ListVisibleColumns, value);
			}
		}

		/// <summary>
		/// リスト型フィールドオブジェクトの表示行数をlong値で取得・設定します。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public long VisibleRows
		{ 
			get
			{
				return Convert.ToInt64(GetProperty(EmPropertyId.ListVisibleRows));
			}
			
			set
			{
				// Values outside 1 through the ListRows property are reported as
				// InvalIdVisibleRows before the property change.
				if (value < 1 ||
					value > (Convert.ToInt64(GetProperty(EmPropertyId.ListRows))))
				{
					CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdVisibleRows"));
				}
				ChangeProperty(EmPropertyId.ListVisibleRows, value);
			}
		}
		
		/// <summary>
		/// リスト型フィールドオブジェクトの表示幅をlong値で取得します。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public long VisibleWidth
		{ 
			get
			{
				// The stored value is converted from the model's unit to Unit.
				return (long) GetProperty(EmPropertyId.ListVisibleWidth, Unit, EmUnit.Twip1000);
			}
		}
		
		/// <summary>
		/// リスト型フィールドオブジェクトの表示高さをlong値で取得します。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public long VisibleHeight
		{ 
			get
			{
				// Like VisibleWidth, passes Unit and EmUnit.Twip1000 to GetProperty so the height
				// comes back in the object's unit.
				return (long) GetProperty(EmPropertyId.ListVisibleHeight, Unit, EmUnit.Twip1000);
			}
		}
	
		/// <summary>
		/// リスト型フィールドオブジェクト内の各項目を、CSV形式で設定・取得します。
		/// </summary>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public override string Text
		{
			get
			{
				// Returns only the cached CSV string held in inText, not text gathered from the
				// cells.
				return inText;
			}

			set
			{
				CoReports.NullCheck(value);
				// Replaces only inText; the cells are filled by SetCSVTextData or SetData, not by
				// this setter.
				inText = value;
			}
		}
		#endregion 公開プロパティ

		#region 公開メソッド

		/// <summary>
		/// リスト型フィールド内のセルオブジェクトを特定の座標から取得します。
		/// </summary>
		/// <param name="col">
		/// 取得したい列
		/// </param>
		/// <param name="row">
		/// 取得したい行
		/// </param>
		/// <returns>
		/// CnText型の値
		/// </returns>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public CnText ListCell(
			short col,
			short row)
		{
			try
			{
				CoReports.Logger.outLogFlg = false;

				// An index outside the grid throws IndexOutOfRangeException. The bare catch logs
				// it as an Index error and the method returns null.
				CnText cell = columns[col, row];

				CoReports.WriteLogMethod(1, cell, null);
				return cell;
			}
			catch
			{
				CoReports.WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.Index"));
				return null;
			}
		}

		/// <summary>
		/// リスト型フィールド内のセルオブジェクトが持つ文字列を特定の座標から取得します。
		/// </summary>
		/// <param name="col">
		/// 取得したい列
		/// </param>
		/// <param name="row">
		/// 取得したい行
		/// </param>
		/// <returns>
		/// string型の値
		/// </returns>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public string ListText(
			short col,
			short row)
		{
			try
			{
				CoReports.Logger.outLogFlg = false;

				// Reads the Text of the cell at [col,row]. A bad index falls into the catch, which
				// logs an Index error and returns null instead of text.
				string text = columns[col, row].Text;

				CoReports.WriteLogMethod(1, text, null);
				return text;
			}
			catch
			{
				CoReports.WriteLogMethod(1, "",new CnException("Alvovia.CnDraw.Error.Index"));
				return null;
			}
		}

		/// <summary>
		/// リスト型フィールド内のセルオブジェクトが持つ文字列を特定の座標から設定します。
		/// </summary>
		/// <param name="col">
		/// 設定したい列
		/// </param>
		/// <param name="row">
		/// 設定したい行
		/// </param>
		/// <param name="text">
		/// 設定したい文字列
		/// </param>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public void ListText(
			short col,
			short row,
			string text)
		{
			CoReports.NullCheck(text);
			try
			{
				CoReports.Logger.outLogFlg = false;
				// Writes directly to the cell object, which is shared with the rows array and any
				// jagged views already built.
				columns[col,row].Text = text;

				CoReports.WriteLogMethod(1, "" , null);
			}
			catch
			{
				CoReports.WriteLogMethod(1, "",new CnException("Alvovia.CnDraw.Error.Index"));
			}
		}

		/// <summary>
		/// データファイルを読み込みます。
		/// </summary>
		/// <param name="fileName">
		/// 使われる文字列は CSVファイルへのパス名
		/// </param>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public void LoadDataFile(string fileName)
		{
			CoReports.NullCheck(fileName);
			// Logging output is switched off for the load.
			CoReports.Logger.outLogFlg = false;

			GetFile getFile = new GetFile();

			string filePath = "";
			string text = "";
			if (string.Empty == fileName)
			{
				CoReports.WriteLogMethod(1, fileName,new CnException("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName"));
			}

			byte[] read;
			System.IO.StreamReader sr;
			// FindFile resolves the name under the draw's DataPath into filePath, and 0 counts as
			// found. Any other code triggers a lookup through a temporary WorkFile.
			long res = getFile.FindFile(ref filePath, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName, true);
			WorkFile work = null;
			if (res != 0)
			{
				// The WorkFile is created in the draw's WorkPath and is disposed in the finally
				// block whether or not the read succeeds.
				work = new WorkFile(cnLayer.CnPage.CnForm.CnDraw.WorkPath);
				if (getFile.FindUrlFile(work, ref filePath, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName) == 0)
				{
					res = 0;
				}
			}

			// -1 is reported as NotDataFile and -2 as OpenDataException.
			if (res == -1)
			{
				CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.NotDataFile"));
			}
			else if (res == -2)
			{
				CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.OpenDataException"));
			}

			string ext = System.IO.Path.GetExtension(filePath);
			// The .CSV extension check applies only when the file was found through FindFile (work
			// still null). A file reached through FindUrlFile skips this check.
			if ((! ext.ToUpper().Equals(CSV_DOCUMENT_EXT)) && (work == null))
			{
				CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.InjusticeDataFile"));
			}

			try
			{
				// Reads the base stream's raw bytes and decodes them with Encoding.Default. This
				// bypasses the StreamReader's own decoding, so a byte-order mark is not stripped.
				sr = new System.IO.StreamReader(filePath, System.Text.Encoding.Default);
				read = new byte[sr.BaseStream.Length];
				sr.BaseStream.Read(read, 0, read.Length);
				sr.Close();
				text = System.Text.Encoding.Default.GetString(read, 0, read.Length);

				// The decoded text is parsed into the cells; any exception from reading or parsing
				// is caught and logged with the file name.
				SetCSVTextData(text);

				CoReports.WriteLogMethod(1, "", null);
			}
			catch(Exception exc)
			{
				CoReports.WriteLogMethod(1, fileName, exc);
			}
			finally
			{
				if (work != null)
				{
					work.Dispose();
				}
			}
			
		}
		
		/// <summary>
		/// リスト型フィールド内のセルオブジェクトを座標で結合します。
		/// </summary>
		/// <param name="startColumn">
		/// 開始列
		/// </param>
		/// <param name="startRow">
		/// 開始行
		/// </param>
		/// <param name="endColumn">
		/// 終了列
		/// </param>
		/// <param name="endRow">
		/// 終了行
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public void MergeCell(
			short startColumn, short startRow,
			short endColumn, short endRow)
		{
			// Coordinates are resolved through columns[col,row]. Out-of-range values throw
			// IndexOutOfRangeException here, since this overload has no catch.
			MergeCell(columns[startColumn, startRow], columns[endColumn, endRow]);
		}

		/// <summary>
		/// リスト型フィールドオブジェクトのセルオブジェクトを2つ指定して、
		/// そのセルオブジェクトの範囲を結合します。</br>
		/// 既に結合しているセルオブジェクトを結合することは出来ません。
		/// </summary>
		/// <param name="startCell">
		/// 結合開始セル
		/// </param>
		/// <param name="endCell">
		/// 結合終了セル
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public void MergeCell(CnText startCell, CnText endCell)
		{
			// The start cell's ParentList is the one used for every cell lookup in the loop below.
			CxList list = ((startCell.cxObject as CxData).ParentList);
			if (list != null)
			{
				CxList endList = ((endCell.cxObject as CxData).ParentList);
			}

			// The range comes from the cells' own Column and Row values and is walked inclusively.
			// For example, start (1,0) and end (2,1) check cells (1,0), (1,1), (2,0) and (2,1). If
			// a start value exceeds its end, nothing is checked on that axis.
			short startColumn = (startCell.cxObject as CxData).Column;
			short startRow = (startCell.cxObject as CxData).Row;
			short endColumn = (endCell.cxObject as CxData).Column;
			short endRow = (endCell.cxObject as CxData).Row;
			short c, r;
			CxData cell;
			for (c = startColumn; c <= endColumn; c++)
			{
				for (r = startRow; r <= endRow; r++)
				{
					cell = (list.GetCellData(c, r));
					// A cell with a non-null MergeObj is already part of a merge, so it is
					// reported as a MergeCell error.
					if (cell.MergeObj != null)
					{
						CoReports.WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.MergeCell"));
					}
				}
			}

			// The range is encoded as "startCol:startRow:endCol:endRow"; for the example above
			// this is "1:0:2:1".
			string mergeInfo =
				startColumn.ToString() + ":" + startRow.ToString() + ":" +
				endColumn.ToString() + ":" + endRow.ToString();

			ChangeProperty(EmPropertyId.ListMergeCell, mergeInfo);
		}

		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトの内
		/// 結合してあるものの結合を解除します。</br>
		/// 結合していないセルオブジェクトを指定すると例外が発生します。
		/// </summary>
		/// <param name="column">
		/// 結合を解除するセルオブジェクトの列
		/// </param>
		/// <param name="row">
		/// 結合を解除するセルオブジェクトの行
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public void ReleaseMergeCell(
			short column,
			short row)
		{
			ReleaseMergeCell(columns[column, row]);
		}

		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトの内
		/// 結合してあるものの結合を解除します。</br>
		/// 結合していないセルオブジェクトを指定すると例外が発生します。
		/// </summary>
		/// <param name="cell">
		/// 結合を解除するセルオブジェクト
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public void ReleaseMergeCell(CnText cell)
		{
			CxList list = ((cell.cxObject as CxData).ParentList);
			// Unmerging requires the cell to belong to a list and to carry a MergeObj; otherwise a
			// ReleaseMergeCell error is reported.
			if ((list == null) ||
				((cell.cxObject as CxData).MergeObj == null))
			{
				CoReports.WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.ReleaseMergeCell"));
			}

			string mergeInfo;

			// The position sent is taken from MergeObj's Column and Row, not from the passed cell,
			// giving a string such as "1:0".
			short column = (cell.cxObject as CxData).MergeObj.Column;
			mergeInfo =
				column.ToString() + ":" + (cell.cxObject as CxData).MergeObj.Row.ToString();
			
			ChangeProperty(EmPropertyId.ListReleaseMergeCell, mergeInfo);
		}

		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトが結合されているものか
		/// どうかを調べます。
		/// </summary>
		/// <param name="column">
		/// 調べるセルオブジェクトの列
		/// </param>
		/// <param name="row">
		/// 調べるセルオブジェクトの行
		/// </param>
		/// <returns>
		/// bool結果を返します。
		/// </returns>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public bool CheckMergeCell(
			short column,
			short row)
		{
			return CheckMergeCell(columns[column, row]);
		}

		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトが結合されているものか
		/// どうかを調べます。
		/// </summary>
		/// <param name="cell">
		/// 調べるセルオブジェクト
		/// </param>
		/// <returns>
		/// bool結果を返します。
		/// </returns>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public bool CheckMergeCell(CnText cell)
		{
			// Returns false only when the wrapped object is a CxDataField with no MergeObj, so any
			// other wrapped type counts as merged.
			if ((cell.cxObject is CxDataField) &&
				((cell.cxObject as CxDataField).MergeObj == null))
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトが
		/// 結合している場合に、結合の起点となるセルオブジェクトを
		/// 取得します。
		/// </summary>
		/// <param name="column">
		/// 起点となるセルオブジェクトの列</param>
		/// <param name="row">
		/// 起点となるセルオブジェクトの行</param>
		/// <returns>
		/// 起点となるセルオブジェクトを返します。</returns>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public CnText FiducialMergeCell(
			short column,
			short row)
		{
			return FiducialMergeCell(columns[column, row]);
		}
		
		/// <summary>
		/// 指定したリスト型フィールドオブジェクトのセルオブジェクトが
		/// 結合している場合に、結合の起点となるセルオブジェクトを
		/// 取得します。
		/// </summary>
		/// <param name="cell">
		/// 起点となるセルオブジェクト</param>
		/// <returns>
		/// 起点となるセルオブジェクトを返します。</returns>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public CnText FiducialMergeCell(
			CnText cell)
		{
			// For a merged CxDataField, returns the columns entry at its MergeObj's column and
			// row. In every other case the passed cell itself is returned.
			if ((cell.cxObject is CxDataField) &&
				((cell.cxObject as CxDataField).MergeObj != null))
			{
				return columns[
					(cell.cxObject as CxDataField).MergeObj.Column,
					(cell.cxObject as CxDataField).MergeObj.Row];
			}
			return cell;
		}

		/// <summary>
		/// リスト型フィールドオブジェクト内の各セルオブジェクトに対して特定値を設定します。
		/// Text値に対しては、"PrintDraw.Generate.Dummy.Text"ロケール値を設定します。
		/// </summary>
		/// <since>1.5 ※ メソッド名変更</since>
		/// <version>1.0</version>
		public override void SetDummyData()
		{
			CnTextField cell;

			// Walks every cell between the array's bounds and casts each to CnTextField. A cell of
			// another type throws InvalidCastException.
			CnText[,] shadowColumns = columns;
			int ubound0 = shadowColumns.GetUpperBound(0);
			int ubound1 = shadowColumns.GetUpperBound(1);
			for (int i = shadowColumns.GetLowerBound(0); i <= ubound0; i++)
			{
				for (int j = shadowColumns.GetLowerBound(1); j <= ubound1; j++)
				{
					cell = (CnTextField) shadowColumns[i, j];
					cell.SetDummyData();
				}
			}

			// After each cell gets its own dummy data, the list's Text is replaced with the
			// TextDummyData property.
			Text = (string) GetProperty(EmPropertyId.TextDummyData);
		}

		/// <summary>
		/// リスト型フィールドオブジェクト内の各セルオブジェクトに対して値を設定します。
		/// </summary>
		/// <param name="data">
		/// Text値を設定します。type String
		/// </param>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public override void SetData(object data)
		{
			// The whole string is given to every cell unsplit, then cached as Text; any other type
			// is reported as InvalIdPropertyData.
			if (data is String)
			{
				CnTextField cell;

				CnText[,] shadowColumns = columns;
				int ubound0 = shadowColumns.GetUpperBound(0);
				int ubound1 = shadowColumns.GetUpperBound(1);
				for (int i = shadowColumns.GetLowerBound(0); i <= ubound0; i++)
				{
					for (int j = shadowColumns.GetLowerBound(1); j <= ubound1; j++)
					{
						cell = (CnTextField) shadowColumns[i, j];
						cell.SetData(data);
					}
				}

				Text = (string) data;
			}
			else
			{
				CoReports.WriteLogProperty(1, data, new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
			}
		}
	
		#endregion 公開メソッド

		#region 内部メソッド

		/// <summary>
		/// CnObjectにCxObjectをセットします。
		/// </summary>
		/// <param name="layer">
		/// レイヤへの参照
		/// </param>
		/// <param name="obj">
		/// CxObject値
		/// </param>
		/// <since>1.0</since>
		/// <version>1.2</version>
		internal override void SetMember(CnLayer layer, CxObject obj)
		{
			// The base call runs first so that cxObject and the layer are bound before the grid is
			// built from the CxList dimensions.
			base.SetMember(layer, obj);

			CxList listObj = (CxList) obj;
			columns = new CnText[listObj.Columns, listObj.Rows];
			rows = new CnText[listObj.Rows, listObj.Columns];
			inText = Text;
			for(short c = 0; c < listObj.Columns; c++)
			{
				for(short r = 0; r < listObj.Rows; r++)
				{
					// Logging output is suppressed while the cells are created and switched back
					// on after the loops.
					CoReports.Logger.outLogFlg = false;

					// Each cell is a list-cell CnDataField bound to the CxList's cell data. The
					// same instance goes into both arrays, so columns[2,1] and rows[1,2] are one
					// object.
					CnDataField cell = new CnDataField();

					cell.isListCell = true;
					cell.SetMember(layer, listObj.GetCellData(c, r));
					columns[c,r] = cell;
					rows[r,c] = cell;
				}
			}

			CoReports.Logger.outLogFlg = true;
		}

		/// <summary>
		/// CnObjectのレイヤ属性値をセットします。
		/// </summary>
		/// <param name="x">
		/// 画面倍率X
		/// </param>
		/// <param name="y">
		/// 画面倍率Y
		/// </param>
		/// <since>1.1</since>
		/// <version>1.2</version>
		internal override void SetLayerMode(long x, long y)
		{
			// After the base call, every cell receives the same x and y, walked through the rows
			// array.
			base.SetLayerMode(x, y);

			CnText cell;

			CnText[,] shadowRows = rows;
			int ubound0 = shadowRows.GetUpperBound(0);
			int ubound1 = shadowRows.GetUpperBound(1);

			for (int i = shadowRows.GetLowerBound(0); i <= ubound0; i++)
			{
				for (int j = shadowRows.GetLowerBound(1); j <= ubound1; j++)
				{
					cell = shadowRows[i, j];
					cell.SetLayerMode(x, y);
				}
			}
		}
		
		/// <summary>
		/// CSV文字列からテキストデータをセットします。
		/// </summary>
		/// <param name="textData">
		/// CSV文字列値
		/// </param>
		/// <since>1.0</since>
		/// <version>1.2</version>
		internal void SetCSVTextData(string textData)
		{ 
			GetFile getFile = new GetFile();

			// csvdata is used as one flat sequence: rows form the outer loop and columns the
			// inner. With 3 columns and values a through e, row 0 gets a, b, c and row 1 gets d,
			// e. Cells past the last value keep their text, and values beyond the grid are
			// ignored.
			string[] csvdata = getFile.SplitCSVString(textData);

			int cnt = 0;

			for(short i=0; i<((CxList)cxObject).Rows; i++)
			{
				if (cnt >= csvdata.Length)
				{
					break;
				}

				for(short j=0; j<((CxList)cxObject).Columns; j++)
				{
					if (cnt >= csvdata.Length)
					{
						break;
					}
					columns[j,i].Text = csvdata[cnt];
					cnt++;
				}
			}
		}

		/// <summary>
		/// セル型オブジェクトに設定されている変換式IDを削除します。
		/// </summary>
		/// <param name="propertyId">
		/// 変換式ID
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		internal void DeleteCellChangeId(EmPropertyId propertyId)
		{
			// The form's DataCollection object list is passed to DeleteChangeIdData for each cell.
			ArrayList list = cnLayer.CnPage.CnForm.DataCollection.ObjectsList;
			CxList listCxObject = (CxList) this.cxObject;

			// Nothing is deleted unless CanChangePropatyListCell accepts the property ID. When it
			// does, the ID is removed for every cell's ObjectID in the grid.
			if (listCxObject.CanChangePropatyListCell(propertyId))
			{
				for (short i = 0; i < listCxObject.Columns; i++)
				{
					for (short j = 0; j < listCxObject.Rows; j++)
					{
						CxObject obj = listCxObject.GetCellData(i, j);
						PropertyControl.DeleteChangeIdData((long)obj.ObjectID, propertyId, list);
					}
				}
			}
		}

		#endregion 内部メソッド
	}

	#endregion CnListField
}
