/*
 * Lays out a grid of CxDataField cells owned by a list object and stored in a dictionary keyed by
 * "column,row". The list's rectangle, layer, offset and property changes are pushed down to every
 * cell. Property reads the list cannot answer fall back to cell (0,0), which is also the template
 * for new cells when no source is given. Cells link back through ParentList and carry their Row
 * and Column, and merges work by pointing covered cells at an origin cell that stores the merge
 * end. Copy rebuilds the cells through AddData and then runs UpdateMerge on each cell so that
 * merge links point into this list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.WordSearch;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// List の概要の説明です。
	/// </summary>
	public class CxList : CxDataField
	{
		/// <summary>
		/// Grid size. Every cell loop runs over columns 0..columns-1 and rows 0..rows-1 and expects
		/// each of those keys to exist in dataList.
		/// </summary>
		private short columns;
		private short rows;
		/// <summary>
		/// Cells keyed by MakeKey; for example, column 3, row 12 is stored under "3,12".
		/// </summary>
		private Dictionary<string, CxDataField> dataList;
		/// <summary>
		/// 表示可能列数
		/// </summary>
		private short visibleColumns;
		/// <summary>
		/// 表示可能行数
		/// </summary>
		private short visibleRows;

		public CxList()
		{
			objectType = EmObjectType.List;
			columns = 0;
			rows = 0;
			visibleColumns = 0;
			visibleRows = 0;
			dataList = new Dictionary<string, CxDataField>();
		}

		public override void Dispose()
		{
			// Disposes each owned cell after the base object, then empties the dictionary.
			base.Dispose();
			foreach (string wkey in dataList.Keys)
			{
				CxDataField wValue = dataList[wkey];
				wValue.Dispose();
			}
			dataList.Clear();
		}

		/// <summary>
		/// 列数
		/// </summary>
		public short Columns
		{
			get { return columns; }
			set { columns = value; }
		}
		/// <summary>
		/// 行数
		/// </summary>
		public short Rows
		{
			get { return rows; }
			set { rows = value; }
		}
		/// <summary>
		/// レイヤーをセットする
		/// </summary>
		public override CxLayer Layer
		{
			get
			{
				return layer;
			}
			set
			{
				// Setting the layer also sets it on every cell so that the cells stay on the
				// list's layer.
				layer = value;
				for (short i = 0; i < rows; i++)
				{
					for (short j = 0; j < columns; j++)
					{
						CxDataField wData = GetCellData(j, i);
						wData.Layer = layer;
					}
				}
			}
		}
		/// <summary>
		/// 表示列数
		/// </summary>
		public short VisibleColumns
		{
			get { return visibleColumns; }
			set { visibleColumns = value; }
		}
		/// <summary>
		/// 表示行数
		/// </summary>
		public short VisibleRows
		{
			get { return visibleRows; }
			set { visibleRows = value; }
		}
		/// <summary>
		/// データを取得する
		/// </summary>
		/// <param name="col">列</param>
		/// <param name="row">行</param>
		/// <returns>取得結果</returns>
		public CxDataField GetCellData(short col, short row)
		{
			// Returns null for coordinates that have no cell, negative ones included.
			string wKey = MakeKey(col, row);
			if (dataList.ContainsKey(wKey))
			{
				return dataList[wKey];
			}
			return null;
		}
		/// <summary>
		/// キーを作成する
		/// </summary>
		/// <param name="col">列</param>
		/// <param name="row">行</param>
		/// <returns></returns>
		private string MakeKey(short col, short row)
		{
			return col.ToString() + "," + row.ToString();
		}
		/// <summary>
		/// リストに対して変更する
		/// </summary>
		/// <param name="propertyId">プロパティ名</param>
		/// <param name="data">データ</param>
		/// <returns>変更結果</returns>
		private bool ChangeListCell(EmPropertyId propertyId, object data)
		{
			// Applies one property to every cell in row order and stops at the first cell that
			// refuses it; with no cells the result is false.
			CxData cellData = null;
			bool ret = false;

			for (short i = 0; i < rows; i++)
			{
				for (short j = 0; j < columns; j++)
				{
					cellData = GetCellData(j, i);
					ret = cellData.ChangeProperty(propertyId, data);
					if (!ret)
					{
						return false;
					}
				}
			}
			return ret;
		}
		/// <summary>
		/// データを追加する(変換)
		/// </summary>
		/// <param name="col">列</param>
		/// <param name="row">行</param>
		/// <param name="orgData">変換もと</param>
		public void AddData(short col, short row, CxDataField orgData)
		{
			// Without undo, an existing cell at that position is overwritten from the source.
			AddData(col, row, orgData, false);
		}
		public void AddData(short col, short row, CxDataField orgData, bool undo)
		{
			CxDataField copyData, listData;
			// A null source uses cell (0,0) as template. A new cell gets Index equal to its
			// insertion position. With undo, an existing cell keeps its data and only its links
			// and position are reset.
			if (orgData != null)
			{
				listData = orgData;
			}
			else
			{
				listData = GetCellData(0, 0);
			}
			copyData = GetCellData(col, row);
			if (copyData == null)
			{
				copyData = new CxDataField();
				copyData.Copy(listData);
				string wKey = MakeKey(col, row);
				dataList.Add(wKey, copyData);
				copyData.Index = dataList.Count - 1;
			}
			else
			{
				if (!undo)		// undo時は一旦登録されているデータを上書きしない。
				{
					copyData.Copy(listData);
				}
			}
			copyData.ParentList = this;
			copyData.Layer = this.Layer;
			copyData.Row = row;
			copyData.Column = col;
			// A MergeObj copied from another list is replaced by this list's cell at the same
			// coordinates, or by null if that cell is not added yet; Copy's UpdateMerge pass links
			// such cells again.
			if (copyData.MergeObj != null)
			{
				copyData.MergeObj = GetCellData(copyData.MergeObj.Column, copyData.MergeObj.Row);
			}
		}
		/// <summary>
		/// 矩形を設定
		/// </summary>
		/// <param name="rect"></param>
		public override void SetRectangle(Rectangle rect)
		{
			// wRect is the list's old rectangle, read before base.SetRectangle at the end, and it
			// gives the scale factor. The first pass lays out each row from left to right: the
			// first cell starts at rect.X, and each later cell starts at the previous cell's new
			// Right. Widths scale by new width over old width; for example, a 50-wide cell in a
			// list going from 200 to 300 becomes 75.
			Rectangle wRect = GetRectangle();
			Rectangle newRect = rect;
			CxData cellData = null;
			for (short i = 0; i < rows; i++)
			{
				double wRate = 0;
				for (short j = 0; j < columns; j++)
				{
					cellData = (CxData)GetCellData(j, i);
					Rectangle cellRect = cellData.GetRectangle();
					long wOldWidth = cellRect.Width;
					if (j == 0)
					{
						cellRect.X = rect.X;
					}
					else
					{
						CxData wCell = GetCellData((short)(j - 1), i);
						Rectangle wCellRect = wCell.GetRectangle();
						cellRect.X = wCellRect.Right;
					}
					// A cell with zero width gets an equal share instead; the cast truncates, so a
					// width of 100 over 3 columns gives 33 each.
					if (cellData.Width == 0)
					{
						wRate = (double)newRect.Width / columns;
						cellRect.Width = (int)wRate;
					}
					else
					{
						wRate = (double)newRect.Width / wRect.Width;
						cellRect.Width = (int)(wOldWidth * wRate);
					}
					cellData.SetRectangle(cellRect);
				}
			}
			// The second pass does the same per column for Y and height, stacking each cell under
			// the one just placed above it.
			for (short in0 = 0; in0 < columns; in0++)
			{
				double wRate = 0;
				for (short j = 0; j < rows; j++)
				{
					cellData = GetCellData(in0, j);
					Rectangle cellRect = cellData.GetRectangle();
					long wOldHeight = cellRect.Height;
					if (j == 0)
					{
						cellRect.Y = rect.Top;
					}
					else
					{
						CxData wCell = GetCellData(in0, (short)(j - 1));
						cellRect.Y = wCell.GetRectangle().Bottom;
					}
					if (cellData.Height == 0)
					{
						wRate = (double)newRect.Height / rows;
						cellRect.Height = (int)wRate;
					}
					else
					{
						wRate = (double)newRect.Height / wRect.Height;
						cellRect.Height = (int)(wOldHeight * wRate);
					}
					cellData.SetRectangle(cellRect);
				}
			}
			base.SetRectangle(rect);
		}
		/// <summary>
		/// プロパティを変更する
		/// </summary>
		/// <param name="before">変更前記録用</param>
		/// <param name="propertyId">変更プロパティ</param>
		/// <param name="data">変更データ</param>
		/// <returns>変更結果</returns>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			// The width and height deltas stay zero unless that size property changes; wChangeSize
			// triggers a single re-layout at the end.
			long wWidthSa = 0;
			long wHeightSa = 0;
			bool wChangeSize = false;
			switch (propertyId)
			{
				case EmPropertyId.ObjectDirection:
					// 方向は無効
					return false;
				case EmPropertyId.ObjectStartX:
				case EmPropertyId.ObjectColumn:
				case EmPropertyId.ObjectStartY:
				case EmPropertyId.ObjectRow:
					base.ChangeProperty(ref before, propertyId, data);
					wChangeSize = true;
					break;
				// ChangeSub writes the new size into a local copy, so the delta is new minus
				// current (200 to 250 gives 50), and SetRectangle applies it by rescaling the
				// cells.
				case EmPropertyId.ObjectColumnWidth:
				case EmPropertyId.ObjectWidth:
					wWidthSa = Width;
					ChangeData.ChangeSub(ref before, propertyId, ref wWidthSa, data);
					wWidthSa = wWidthSa - Width;
					wChangeSize = true;
					break;
				case EmPropertyId.ObjectRowHeight:
				case EmPropertyId.ObjectHeight:
					wHeightSa = Height;
					ChangeData.ChangeSub(ref before, propertyId, ref wHeightSa, data);
					wHeightSa = wHeightSa - Height;
					wChangeSize = true;
					break;
				// data has the form "column:row:text"; for example, "2:3:a:b" sets cell (2,3) to
				// "a:b", since only the first two colons split. A missing cell is ignored.
				case EmPropertyId.ListCellText:
					if (data is string)
					{
						string val = data.ToString();
						int ptr = val.IndexOf(":");
						short wCol = System.Convert.ToInt16(val.Substring(0, ptr));
						val = val.Remove(0, ptr + 1);
						ptr = val.IndexOf(":");
						short wRow = System.Convert.ToInt16(val.Substring(0, ptr));
						val = val.Remove(0, ptr + 1);
						CxDataField field = GetCellData(wCol, wRow);
						if (field != null)
						{
							field.ChangeProperty(ref before, EmPropertyId.TextText, val);
						}
					}
					break;
				case EmPropertyId.ListVisibleColumns:
					ChangeData.ChangeSub(ref before, propertyId, ref visibleColumns, data);
					break;
				case EmPropertyId.ListVisibleRows:
					ChangeData.ChangeSub(ref before, propertyId, ref visibleRows, data);
					break;
				case EmPropertyId.ObjectPositionTop:
				case EmPropertyId.ObjectPositionBottom:
					base.ChangeProperty(ref before, propertyId, data);
					break;
				// data has the form "startColumn:startRow:endColumn:endRow". ChangeSub works on an
				// empty local string, and the merge itself is applied through SetMergeCell.
				case EmPropertyId.ListMergeCell:
					string wBefStr = "";
					ChangeData.ChangeSub(ref before, propertyId, ref wBefStr, data);

					string val1 = data as string;
					int ptr1 = val1.IndexOf(":");
					short wCol1 = System.Convert.ToInt16(val1.Substring(0, ptr1));
					val1 = val1.Substring(ptr1 + 1);
					ptr1 = val1.IndexOf(":");
					short wRow1 = System.Convert.ToInt16(val1.Substring(0, ptr1));
					val1 = val1.Substring(ptr1 + 1);
					ptr1 = val1.IndexOf(":");
					short wEndCol = System.Convert.ToInt16(val1.Substring(0, ptr1));
					short wEndRow = System.Convert.ToInt16(val1.Substring(ptr1 + 1));
					SetMergeCell(wCol1, wRow1, wEndCol, wEndRow);
					break;
				// data has the form "column:row" and should name the merge origin, because
				// ReleaseMergeCell walks from the given cell to that cell's own merge end.
				case EmPropertyId.ListReleaseMergeCell:
					string wBefStr1 = "";
					ChangeData.ChangeSub(ref before, propertyId, ref wBefStr1, data);

					string val2 = data as string;
					int ptr2 = val2.IndexOf(":");
					short wCol2 = System.Convert.ToInt16(val2.Substring(0, ptr2));
					short wRow2 = System.Convert.ToInt16(val2.Substring(ptr2 + 1));
					ReleaseMergeCell(GetCellData(wCol2, wRow2));
					break;

				default:
					// ChangeListCell is evaluated first in the condition, so the cells are changed
					// even when the list accepts the change; the result is true if either accepts
					// it.
					bool retCode = base.ChangeProperty(ref before, propertyId, data);
					if (ChangeListCell(propertyId, data) || retCode)
					{
						return true;
					}
					return false;
			}
			if (wChangeSize)
			{
				Rectangle newRect = GetRectangle();
				newRect.Width += (int)wWidthSa;
				newRect.Height += (int)wHeightSa;
				this.SetRectangle(newRect);
			}
			return true;
		}
		/// <summary>
		/// プロパティを取得する
		/// </summary>
		/// <param name="propertyId">プロパティ名</param>
		/// <param name="data">プロパティデータ</param>
		/// <returns>取得結果</returns>
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.ListColumns:
					data = columns;
					break;
				case EmPropertyId.ListRows:
					data = rows;
					break;
				case EmPropertyId.ListVisibleColumns:
					data = visibleColumns;
					break;
				case EmPropertyId.ListVisibleRows:
					data = visibleRows;
					break;
				// Measured from the list's StartX or StartY to the right or bottom edge of the
				// last visible cell; visibleColumns and visibleRows must be at least 1 for that
				// cell to exist.
				case EmPropertyId.ListVisibleWidth:
					CxDataField wCell = GetCellData((short)(visibleColumns - 1), (short)(visibleRows - 1));
					System.Drawing.Rectangle wRect = wCell.GetRectangle();
					data = wRect.Right - StartX;
					break;
				case EmPropertyId.ListVisibleHeight:
					wCell = GetCellData((short)(visibleColumns - 1), (short)(visibleRows - 1));
					wRect = wCell.GetRectangle();
					data = wRect.Bottom - StartY;
					break;
				case EmPropertyId.ObjectDirection:
					return false;
				default:
					// Properties that neither the list nor its base answers are read from cell
					// (0,0).
					bool retCode = base.GetProperty(propertyId, ref data);
					if (!retCode)
					{
						CxData wCellData = (CxData)this.GetCellData(0, 0);
						retCode = wCellData.GetProperty(propertyId, ref data);
					}
					return retCode;
			}
			return true;
		}

		public bool CanChangePropatyListCell(EmPropertyId propertyId)
		{
			// Returns false for position, size, direction, text, visible-count and merge
			// properties, and true for any other id.
			switch (propertyId)
			{
				case EmPropertyId.ObjectStartX:
				case EmPropertyId.ObjectStartY:
				case EmPropertyId.ObjectColumn:
				case EmPropertyId.ObjectColumnWidth:
				case EmPropertyId.ObjectRow:
				case EmPropertyId.ObjectRowHeight:
				case EmPropertyId.ObjectWidth:
				case EmPropertyId.ObjectHeight:
				case EmPropertyId.ObjectDirection:
				case EmPropertyId.ObjectPositionTop:
				case EmPropertyId.ObjectPositionBottom:

				case EmPropertyId.TextText:
				case EmPropertyId.ListCellText:
				case EmPropertyId.ListVisibleColumns:
				case EmPropertyId.ListVisibleRows:
				case EmPropertyId.ListMergeCell:
				case EmPropertyId.ListReleaseMergeCell:
					return false;
			}
			return true;
		}
		
		/// <summary>
		/// コピーする
		/// </summary>
		/// <param name="obj">コピーもと</param>
		public override void Copy(CxBaseClass obj)
		{
			// The cast requires obj to be a CxList; base.Copy copies the CxData fields and base
			// state before the cells are rebuilt.
			CxList wFrom = (CxList)obj;
			this.visibleColumns = wFrom.VisibleColumns;
			this.visibleRows = wFrom.VisibleRows;

			base.Copy(obj);
			
			// When the grid size differs, the old cells are disposed and removed; when it matches,
			// they are kept and overwritten in place by AddData.
			if (this.columns != wFrom.Columns ||
				this.rows != wFrom.rows)
			{
				foreach (string wkey in dataList.Keys)
				{
					CxDataField wValue = dataList[wkey];
					wValue.Dispose();
				}
				dataList.Clear();
			}
			this.columns = wFrom.Columns;
			this.rows = wFrom.rows;
			foreach (string wKey in wFrom.dataList.Keys)
			{
				CxDataField wFrom1 = wFrom.dataList[wKey];
				AddData(wFrom1.Column, wFrom1.Row, wFrom1);
				// Index is restored from the source, because AddData assigns insertion order only
				// to new cells.
				GetCellData(wFrom1.Column, wFrom1.Row).Index = wFrom1.Index;
			}
			short wColumn, wRow;
			CxDataField wCell;
			// Once all cells exist, each origin re-marks its merge area so that every MergeObj
			// points into this list.
			for (wColumn = 0; wColumn < Columns; wColumn++)
			{
				for (wRow = 0; wRow < Rows; wRow++)
				{
					wCell = GetCellData(wColumn, wRow);
					wCell.UpdateMerge();
				}
			}
		}
		/// <summary>
		/// クローンする
		/// </summary>
		/// <returns>クローン物</returns>
		public override CxBaseClass Clone()
		{
			CxList wObj = new CxList();
			wObj.Copy(this);
			return wObj;
		}
		/// <summary>
		/// 文字列検索
		/// </summary>
		/// <param name="parameter">検索条件</param>
		/// <returns>検索結果</returns>
		public override ArrayList Search(SearchParameter parameter)
		{
			ArrayList retList = new ArrayList();
			// Only the visible part, visibleRows by visibleColumns, is searched. Each cell's
			// matches are appended in row order, and the cell's own result list is then cleared.
			for (short i = 0; i < visibleRows; i++)
			{
				for (short j = 0; j < visibleColumns; j++)
				{
					CxData wCell = (CxData)GetCellData(j, i);
					ArrayList ret = wCell.Search(parameter);
					if (ret != null)
					{
						for (int wNo = 0; wNo < ret.Count; wNo++)
						{
							retList.Add(ret[wNo]);
						}
						ret.Clear();
					}
				}
			}
			return retList;
		}
		/// <summary>
		/// オブジェクトを画面上で移動
		/// </summary>
		/// <param name="offset">移動量．単位はドット。</param>
		public override void Offset(Point offset)
		{
			// Moves the list, then each cell by the same offset.
			base.Offset(offset);
			for (short i = 0; i < rows; i++)
			{
				for (short j = 0; j < columns; j++)
				{
					CxData wCell = (CxData)GetCellData(j, i);
					wCell.Offset(offset);
				}
			}
		}
		/// <summary>
		/// 表示対象となる部分の矩形を取得する
		/// </summary>
		/// <returns>表示対象矩形</returns>
		public Rectangle GetVisibleRectangle()
		{
			// Spans from StartX, StartY to the bottom-right corner of the last visible cell, so it
			// needs at least one visible row and one visible column.
			CxDataField wData = GetCellData((short)(visibleColumns - 1), (short)(visibleRows - 1));
			Rectangle wRect = wData.GetRectangle();
			return new Rectangle((int)StartX, (int)StartY, (int)(wRect.Right - StartX), (int)(wRect.Bottom - StartY));
		}
		/// <summary>
		/// マージセルをセットする
		/// </summary>
		/// <param name="startCol">開始列</param>
		/// <param name="startRow">開始行</param>
		/// <param name="endCol">終了列</param>
		/// <param name="endRow">終了行</param>
		public void SetMergeCell(Int16 startCol, Int16 startRow, Int16 endCol, Int16 endRow)
		{
			CxData wStartCell, wCell;
			// The start cell becomes the origin; it lies inside the range, so the loop below
			// points it at itself.
			wStartCell = (CxData)GetCellData(startCol, startRow);
			// Any cell already in another merge first has that whole merge released, so merges
			// never overlap. The origin cell gets the merge end after the cells are marked, since
			// releasing a merge it already starts clears its merge end.
			for (short wCol = startCol; wCol <= endCol; wCol++)
			{
				for (short wRow = startRow; wRow <= endRow; wRow++)
				{
					wCell = (CxData)GetCellData(wCol, wRow);
					if (wCell.MergeObj != null)
					{
						ReleaseMergeCell(wCell.MergeObj);
					}
					wCell.MergeObj = wStartCell;
				}
			}
			wStartCell.MergeColumn = endCol;
			wStartCell.MergeRow = endRow;
		}
		/// <summary>
		/// マージセルを解除する
		/// </summary>
		/// <param name="mergeCell">解除元セル</param>
		public void ReleaseMergeCell(CxData mergeCell)
		{
			// Expects the origin cell. A covered cell has merge end -1, so the loops below run
			// zero times and nothing is cleared.
			if (mergeCell.MergeObj == null)
			{
				return;
			}
			// Clears MergeObj on every cell from the origin to its merge end, the origin included.
			for (short wCol = mergeCell.Column; wCol <= mergeCell.MergeColumn; wCol++)
			{
				for (short wRow = mergeCell.Row; wRow <= mergeCell.MergeRow; wRow++)
				{
					CxData wCell = (CxData)GetCellData(wCol, wRow);
					wCell.MergeObj = null;
				}
			}
			// Resetting the end marks the origin as no longer starting a merge.
			mergeCell.MergeColumn = -1;
			mergeCell.MergeRow = -1;
		}

	}
}
