/*
 * Holds one data cell's display settings (text before and after the value, format, replace string,
 * comma flag, null handling) and its grid position when it sits inside a CxList. Cells share merge
 * state: a covered cell points through MergeObj to the origin cell, and only the origin stores the
 * merge end in MergeRow and MergeColumn. ChangeProperty and GetProperty route property ids to
 * these fields and pass the rest to CxText. When a border change succeeds inside a list, the
 * matching border of the neighbouring cell is updated too. CxList.AddData sets ParentList, Row and
 * Column when it places a cell.
 */
using System;
using System.Drawing;

using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.WordSearch;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// Data の概要の説明です。
	/// </summary>
	public class CxData : CxText
	{
		/// <summary>
		/// The owning list, or null for a standalone data object; ObjectDirection, ListColumns,
		/// ListRows and neighbour border updates all branch on it.
		/// </summary>
		private CxList parentList;
		/// <summary>
		/// The origin cell of the merge covering this cell; the origin refers to itself, and null
		/// means the cell is not merged.
		/// </summary>
		private CxData mergeObj;
		private string beforeString;
		private string afterString;
		private string format;
		private string replace;
		private bool commaFlag;
		/// <summary>
		/// Grid position inside the parent list, -1 until the list places the cell.
		/// </summary>
		private short column;
		private short row;
		/// <summary>
		/// Last row and column covered by a merge that starts at this cell, -1 when this cell
		/// starts no merge.
		/// </summary>
		private short mergeRow;
		private short mergeColumn;
		private EmNullBlankType nullBlank;

		public CxData()
		{
			objectType = EmObjectType.Data;
			parentList = null;
			mergeObj = null;
			beforeString = "";
			afterString = "";
			format = "";
			replace = "";
			commaFlag = false;
			column = -1;
			row = -1;
			mergeRow = -1;
			mergeColumn = -1;
		}

		/// <summary>
		/// リストなのか
		/// </summary>
		public CxList ParentList
		{
			get { return parentList; }
			set { parentList = value; }
		}
		/// <summary>
		/// マージされているオブジェクト
		/// </summary>
		public CxData MergeObj
		{
			get { return mergeObj; }
			set { mergeObj = value; }
		}
		/// <summary>
		/// 表示前文字列
		/// </summary>
		public string BeforeString
		{
			get { return beforeString; }
			set { beforeString = value; }
		}
		/// <summary>
		/// 表示後文字列
		/// </summary>
		public string AfterString
		{
			get { return afterString; }
			set { afterString = value; }
		}
		/// <summary>
		/// 表示フォーマット
		/// </summary>
		public string Format
		{
			get { return format; }
			set { format = value; }
		}
		/// <summary>
		/// 置き換え文字列
		/// </summary>
		public string Replace
		{
			get { return replace; }
			set { replace = value; }
		}
		/// <summary>
		/// カンマ付きフラグ
		/// </summary>
		public bool CommaFlag
		{
			get { return commaFlag; }
			set { commaFlag = value; }
		}
		/// <summary>
		/// 列位置
		/// </summary>
		public short Column
		{
			get { return column; }
			set { column = value; }
		}
		/// <summary>
		/// 行位置
		/// </summary>
		public short Row
		{
			get { return row; }
			set { row = value; }
		}
		/// <summary>
		/// マージ終了行位置
		/// </summary>
		public short MergeRow
		{
			get { return mergeRow; }
			set { mergeRow = value; }
		}
		/// <summary>
		/// マージ終了列位置
		/// </summary>
		public short MergeColumn
		{
			get { return mergeColumn; }
			set { mergeColumn = value; }
		}
		/// <summary>
		/// Null時
		/// </summary>
		public EmNullBlankType NullBlank
		{
			get { return nullBlank; }
			set { nullBlank = value; }
		}
		/// <summary>
		/// マージ情報をアップデートする
		/// </summary>
		public void UpdateMerge()
		{
			// Expects ParentList to be set. A merge end outside the grid clears that coordinate,
			// and a merge with either end cleared is dropped entirely; for example, in a 3x3 list
			// MergeColumn 5 becomes -1 and MergeRow is then reset as well.
			CxList list = parentList;
			if (mergeColumn < 0 || mergeColumn > (list.Columns - 1))
			{
				mergeColumn = -1;
			}
			if (mergeRow < 0 || mergeRow > (list.Rows - 1))
			{
				mergeRow = -1;
			}
			if (mergeColumn == -1 || mergeRow == -1)
			{
				mergeColumn = -1;
				mergeRow = -1;
			}
			else
			{
				// Marks every cell from this one through the merge end, this cell included, with
				// this cell as origin; CxList.Copy relies on this to re-link merges.
				for (short wCol = column; wCol <= mergeColumn; wCol++)
				{
					for (short wRow = row; wRow <= mergeRow; wRow++)
					{
						CxData wCell = list.GetCellData(wCol, wRow);
						wCell.MergeObj = this;
					}
				}
			}
		}
		/// <summary>
		/// マージ領域の矩形
		/// </summary>
		/// <returns></returns>
		public Rectangle GetMergeRectangle()
		{
			Rectangle rect = new Rectangle(0, 0, 0, 0);
			// Only a merge origin inside a list yields a nonzero rectangle; a covered or unmerged
			// cell gets the empty rectangle.
			if (parentList == null)
			{
				return rect;
			}
			if (mergeObj == null || mergeObj.ObjectID != this.ObjectID)
			{
				return rect;
			}
			if (mergeColumn == -1 || mergeRow == -1)
			{
				return rect;
			}
			// The rectangle spans from this cell's top-left corner to the end cell's bottom-right
			// corner. For example, an origin at (10,20) and an end cell at X 50, width 30, Y 60,
			// height 20 give width 80 - 10 = 70 and height 80 - 20 = 60.
			CxData mergeCell = parentList.GetCellData(mergeColumn, mergeRow);
			Rectangle cellRect = GetRectangle();
			rect.X = cellRect.X;
			rect.Y = cellRect.Y;
			cellRect = mergeCell.GetRectangle();
			rect.Width = (cellRect.X + cellRect.Width) - rect.X;
			rect.Height = (cellRect.Y + cellRect.Height) - rect.Y;
			return rect;
		}
		/// <summary>
		/// 線を引く時に引くかの判断
		/// </summary>
		/// <param name="edge">指定辺</param>
		/// <returns>判断結果</returns>
		public bool IsDrawEage(int edge)
		{
			// Unmerged cells draw every edge; edges 1 and 3 and unknown edge numbers always return
			// true.
			if (mergeObj == null)
			{
				return true;
			}
			CxData cell = mergeObj;
			if (cell == null)
			{
				return true;
			}
			bool ret = true;
			switch (edge)
			{
				// Edge 0 is suppressed for a covered cell whose origin lies in another row, so
				// only the first row of a merge draws it.
				case 0:
					// TOP
					if (cell != this)
					{
						if (cell.row != row)
						{
							ret = false;
						}
					}
					break;
				case 1:
					// bottom
					break;
				// Edge 2 is suppressed for a covered cell whose origin lies in another column, so
				// only cells in the origin's column draw it.
				case 2:
					// right
					if (cell != this)
					{
						if (cell.column != column)
						{
							ret = false;
						}
					}
					break;
				case 3:
					// left
					break;
				default:
					break;
			}
			return ret;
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
			// Each handled id updates its field through ChangeData.ChangeSub with the before list;
			// unhandled ids go to CxText, and its result is returned.
			switch (propertyId)
			{
				case EmPropertyId.DataBeforeString:
					// 表示前文字列
					ChangeData.ChangeSub(ref before, propertyId, ref beforeString, data);
					break;
				case EmPropertyId.DataAfterString:
					// 表示後文字列
					ChangeData.ChangeSub(ref before, propertyId, ref afterString, data);
					break;
				case EmPropertyId.DataFormat:
					// フォーマット
					ChangeData.ChangeSub(ref before, propertyId, ref format, data);
					break;
				case EmPropertyId.DataReplace:
					// 変換文字列
					ChangeData.ChangeSub(ref before, propertyId, ref replace, data);
					break;
				case EmPropertyId.DataCommaFlag:
					// カンマ付きフラグ
					ChangeData.ChangeSub(ref before, propertyId, ref commaFlag, data);
					break;
				// Direction applies only to a standalone data object; inside a list the change is
				// refused with false.
				case EmPropertyId.ObjectDirection:
					// 方向
					if (parentList == null)
					{
						return base.ChangeProperty(ref before, propertyId, data);
					}
					return false;
				// For a cell, these ids set its own column and row in the list, and they are
				// refused outside a list.
				case EmPropertyId.ListColumns:
					// 列数
					if (parentList != null)
					{
						ChangeData.ChangeSub(ref before, propertyId, ref column, data);
					}
					else
					{
						return false;
					}
					break;
				case EmPropertyId.ListRows:
					// 行数
					if (parentList != null)
					{
						ChangeData.ChangeSub(ref before, propertyId, ref row, data);
					}
					else
					{
						return false;
					}
					break;
				// The enum passes through an int local for ChangeSub and is cast back afterwards.
				case EmPropertyId.DataNullBlank:
					// Null時処理
					int wVal = (int)nullBlank;
					ChangeData.ChangeSub(ref before, propertyId, ref wVal, data);
					nullBlank = (EmNullBlankType)wVal;
					break;
				// data carries an ObjectID. After ChangeSub, the grid is searched for the cell
				// with that ID and MergeObj is set to it; zero, or an ID not found in the grid,
				// leaves MergeObj null. The inner break and the check after it stop the search at
				// the first match.
				case EmPropertyId.DataMergeObjectId:
					// マージオブジェクトID
					ulong wID = 0;
					CxData wData = this.MergeObj;
					if (wData != null)
					{
						wID = wData.ObjectID;
					}
					ChangeData.ChangeSub(ref before, propertyId, ref wID, data);
					MergeObj = null;
					if (wID > 0)
					{
						for (short wCol = 0; wCol < parentList.Columns; wCol++)
						{
							for (short wRow = 0; wRow < parentList.Rows; wRow++)
							{
								wData = parentList.GetCellData(wCol, wRow);
								if (wData != null)
								{
									if (wData.ObjectID == wID)
									{
										MergeObj = wData;
										break;
									}
								}
							}
							if (MergeObj != null)
							{
								break;
							}
						}
					}
					break;
				// A successful base change is mirrored onto the shared edge of the adjacent cell.
				default:
					bool wRetCode = base.ChangeProperty(ref before, propertyId, data);
					if (wRetCode)
					{
						ChangeNextToEdge(propertyId, data);
					}
					return wRetCode;
			}
			return true;
		}
		/// <summary>
		/// 罫線情報を次セルの辺に反映させる
		/// </summary>
		/// <param name="propertyId"></param>
		/// <param name="data"></param>
		private void ChangeNextToEdge(EmPropertyId propertyId, object data)
		{
			// Only cells in a list have neighbours. A top edge change sets border 1 of the cell
			// above, bottom sets border 0 of the cell below, left sets border 3 of the cell to the
			// left, and right sets border 2 of the cell to the right. A cell on the grid edge has
			// no neighbour on that side, so nothing is mirrored.
			if (parentList == null)
			{
				return;
			}
			CxData relationCell = null;
			int lineNo = 0;
			switch(propertyId)
			{
				case EmPropertyId.BorderTopLineStyle:
				case EmPropertyId.BorderTopLineWidth:
				case EmPropertyId.BorderTopLineColor:
					if (row > 0)
					{
						relationCell = parentList.GetCellData(column, (short)(row - 1));
						lineNo = 1;
					}
					break;
				case EmPropertyId.BorderBottomLineStyle:
				case EmPropertyId.BorderBottomLineWidth:
				case EmPropertyId.BorderBottomLineColor:
					if ((parentList.Rows - 1) > row)
					{
						relationCell = parentList.GetCellData(column, (short)(row + 1));
						lineNo = 0;
					}
					break;
				case EmPropertyId.BorderLeftLineStyle:
				case EmPropertyId.BorderLeftLineWidth:
				case EmPropertyId.BorderLeftLineColor:
					if (column > 0)
					{
						relationCell = parentList.GetCellData((short)(column - 1), row);
						lineNo = 3;
					}
					break;
				case EmPropertyId.BorderRightLineStyle:
				case EmPropertyId.BorderRightLineWidth:
				case EmPropertyId.BorderRightLineColor:
					if ((parentList.Columns - 1) > column)
					{
						relationCell = parentList.GetCellData((short)(column + 1), row);
						lineNo = 2;
					}
					break;
				default:
					return;
			}
			if (relationCell == null)
			{
				return;
			}
			// data is cast by property kind (EmLineStyle for style, long for width, Color for
			// color), so it must already have that type.
			switch (propertyId)
			{
				case EmPropertyId.BorderTopLineStyle:
				case EmPropertyId.BorderLeftLineStyle:
				case EmPropertyId.BorderRightLineStyle:
				case EmPropertyId.BorderBottomLineStyle:
					// 線種
					relationCell.GetBorder(lineNo).LineStyle = (EmLineStyle)data;
					return;

				case EmPropertyId.BorderTopLineWidth:
				case EmPropertyId.BorderLeftLineWidth:
				case EmPropertyId.BorderRightLineWidth:
				case EmPropertyId.BorderBottomLineWidth:
					// 線太さ
					relationCell.GetBorder(lineNo).LineWidth = (long)data;
					return;

				case EmPropertyId.BorderTopLineColor:
				case EmPropertyId.BorderLeftLineColor:
				case EmPropertyId.BorderRightLineColor:
				case EmPropertyId.BorderBottomLineColor:
					// 線色
					relationCell.GetBorder(lineNo).LineColor = (Color)data;
					return;
				default:
					return;
			}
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
				case EmPropertyId.DataBeforeString:
					// 表示前文字列
					data = beforeString;
					break;
				case EmPropertyId.DataAfterString:
					// 表示後文字列
					data = afterString;
					break;
				case EmPropertyId.DataFormat:
					// フォーマット
					data = format;
					break;
				case EmPropertyId.DataReplace:
					// 変換文字列
					data = replace;
					break;
				case EmPropertyId.DataCommaFlag:
					// カンマ付きフラグ
					data = commaFlag;
					break;
				case EmPropertyId.ObjectDirection:
					// 方向
					if (parentList == null)
					{
						return base.GetProperty(propertyId, ref data);
					}
					return false;
				case EmPropertyId.ListColumns:
					// 列数
					if (parentList != null)
					{
						data = column;
					}
					else
					{
						return false;
					}
					break;
				case EmPropertyId.ListRows:
					// 行数
					if (parentList != null)
					{
						data = row;
					}
					else
					{
						return false;
					}
					break;
				case EmPropertyId.DataNullBlank:
					// Null時処理
					data = nullBlank;
					break;
				default:
					return base.GetProperty(propertyId, ref data);
			}
			return true;
		}
		/// <summary>
		/// コピーする
		/// </summary>
		/// <param name="obj">コピーもと</param>
		public override void Copy(CxBaseClass obj)
		{
			// The cast requires obj to be a CxData. ParentList and MergeObj are copied as
			// references, so the copy points into the source list until CxList.AddData rebinds
			// them.
			CxData wFrom = (CxData)obj;
			this.parentList = wFrom.parentList;
			this.mergeObj = wFrom.mergeObj;
			this.beforeString = wFrom.beforeString;
			this.afterString = wFrom.afterString;
			this.format = wFrom.format;
			this.replace = wFrom.replace;
			this.commaFlag = wFrom.commaFlag;
			this.column = wFrom.column;
			this.row = wFrom.row;
			this.mergeRow = wFrom.mergeRow;
			this.mergeColumn = wFrom.mergeColumn;
			this.nullBlank = wFrom.nullBlank;
			// The base copy runs after the fields so CxText copies its own state.
			base.Copy(obj);
		}
		/// <summary>
		/// クローンする
		/// </summary>
		/// <returns>クローン物</returns>
		public override CxBaseClass Clone()
		{
			// Because Copy fills the new instance, the clone shares the ParentList and MergeObj
			// references of this cell.
			CxData wObj = new CxData();
			wObj.Copy(this);
			return wObj;
		}
		/// <summary>
		/// フォーマットが数字用か
		/// </summary>
		/// <returns>数字用結果</returns>
		public bool IsNumericFormat()
		{
			// A TextFormat loaded from this cell's settings decides whether the format is numeric.
			TextFormat wFormat = new TextFormat();
			wFormat.SetTextFormat(this);
			return wFormat.IsNumericFormat();
		}
		/// <summary>
		/// フォーマットチェック
		/// </summary>
		/// <param name="newFormat">フォーマット</param>
		/// <returns></returns>
		public bool CheckFormat(string newFormat)
		{
			// Checks a candidate format without changing this cell; a negative result from
			// TextFormat.CheckFormat means the format is rejected.
			TextFormat wFormat = new TextFormat();
			wFormat.Format = newFormat;
			return (wFormat.CheckFormat() < 0) ? false : true;
		}
	}
}
