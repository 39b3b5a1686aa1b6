/*
 * Wraps a rounded rectangle (a fresh CxRoundBox attached in every parameterized constructor) and
 * exposes its geometry in two ways: as twip positions and sizes, or in LP mode as grid columns and
 * rows that are multiplied by gridX and gridY. The inStartColumn, inStartRow, inNumColumns,
 * inNumRows and inRoundSize fields cache the grid-side values, and isLpMode decides whether
 * getters read them or the stored properties. Each constructor clears the logger flag, attaches
 * the backing object, sets geometry, then calls SetDrawObject. Grid spacing must be set through
 * SetLayerMode before column or row setters run, because they multiply by the current spacing.
 */
using System;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.Object
{
	/// <summary>Rectangle Class</summary>
	public class CnBox
		: CnGraphic, ILpMode
	{
		/// <summary>
		/// Cached grid counts. In LP mode the twip getters derive their results from these; the
		/// twip setters also keep them in step outside LP mode.
		/// </summary>
		internal long inStartColumn = 0L;
		internal long inStartRow = 0L;
		internal long inNumColumns = 0L;
		internal long inNumRows = 0L;
		/// <summary>
		/// Round size used only in LP mode, where the RoundSize setter stores here instead of
		/// writing the property; SetDrawObject refreshes it.
		/// </summary>
		internal long inRoundSize = 0L;

		/// <summary>
		/// Spacing starts at 1 so the twip setters' divisions work before SetLayerMode; with
		/// spacing 1 a column count equals the twip value.
		/// </summary>
		private long gridX = 1L;
		private long gridY = 1L;

		/// <summary>
		///     Constructor
		/// </summary>
		public CnBox()
		{
			// The parameterless constructor logs only when the flag is already on; it attaches no
			// backing object.
			if (CoReports.Logger.outLogFlg)
			{
				CoReports.WriteLogConstructor();
			}
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="startX">Horizontal start position of ObjectBox</param>
		/// <param name="startY">Vertical start position of ObjectBox</param>
		/// <param name="width">Width</param>
		/// <param name="height">Height</param>
		/// <param name="roundSize">Roundness size</param>
		public CnBox(long startX, long startY, long width, long height, long roundSize)
		{
			// Logging is switched off while the box is built; the RoundSize setter turns it back
			// on in non-LP mode.
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			// Geometry is set before RoundSize because the RoundSize setter checks its value
			// against Width and Height.
			CreateObject(startX, startY, width, height);
			RoundSize = roundSize;
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="startColumn">Start column</param>
		/// <param name="startRow">Start row</param>
		/// <param name="numColumns">Number of columns</param>
		/// <param name="numRows">Number of rows</param>
		/// <param name="gridSpacingX">Lattice distance in horizontal direction</param>
		/// <param name="gridSpacingY">Lattice distance in vertical direction</param>
		public CnBox(long startColumn, long startRow, long numColumns, long numRows, long gridSpacingX, long gridSpacingY)
		{
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			// Spacing is set first; StartColumn and NumColumns multiply by gridX, e.g. spacing 200
			// and column 3 give inStartX 600.
			SetLayerMode(gridSpacingX, gridSpacingY);
			StartColumn = startColumn;
			StartRow = startRow;
			NumColumns = numColumns;
			NumRows = numRows;
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="start">Starting point</param>
		/// <param name="size">The size</param>
		/// <param name="roundSize">Roundness size</param>
		public CnBox(System.Drawing.Point start, System.Drawing.Size size, long roundSize)
		{
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			CreateObject(start.X, start.Y, size.Width, size.Height);
			RoundSize = roundSize;
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="rect">Rectangle</param>
		/// <param name="roundSize">Roundness</param>
		public CnBox(System.Drawing.Rectangle rect, long roundSize)
		{
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			CreateObject(rect.X, rect.Y, rect.Width, rect.Height);
			RoundSize = roundSize;
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="cnObject">CnObject</param>
		public CnBox(CnObject cnObject)
		{
			// The null check runs before any state is touched.
			CoReports.NullCheck(cnObject);
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			CopyObject(cnObject);
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="cnGraphic">CnGraphic</param>
		public CnBox(CnGraphic cnGraphic)
		{
			CoReports.NullCheck(cnGraphic);
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			CopyGraphic(cnGraphic);
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="cnBox">CnBox</param>
		public CnBox(CnBox cnBox)
		{
			CoReports.NullCheck(cnBox);
			CoReports.Logger.outLogFlg = false;
			SetMember(cnLayer, new CxRoundBox());
			CopyBox(cnBox);
			SetDrawObject();
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Copies the settings of another box
		/// </summary>
		/// <param name="cnBox">Source box</param>
		protected virtual void CopyBox(CnBox cnBox)
		{
			CopyGraphic(cnBox);
			// Grid spacing and counts are copied only when the source is in LP mode; the source's
			// private spacing is readable because it is the same class. RoundSize is copied after
			// the geometry so its range check uses the copied size.
			if (cnBox.IsLpMode())
			{
				SetLayerMode(cnBox.gridX, cnBox.gridY);
				StartColumn = cnBox.StartColumn;
				StartRow = cnBox.StartRow;
				NumColumns = cnBox.NumColumns;
				NumRows = cnBox.NumRows;
			}
			RoundSize = cnBox.RoundSize;
			Frame = cnBox.Frame;
		}

		#region Function

		/// <summary>
		///     Horizontal position [twips]
		/// </summary>
		public override long StartX
		{
			get
			{
				if (isLpMode)
				{
					// E.g. column 3 with gridX 200 reports 600 twips.
					return inStartColumn * gridX;
				}
				else
				{
					return base.StartX;
				}
			}
			set
			{
				// The column is recomputed on every set, even outside LP mode, e.g. 600 with gridX
				// 200 gives column 3.
				inStartColumn = UnitConv.dRound(Convert.ToDouble(value) / gridX);
				if (isLpMode)
				{
					// In LP mode the stored position is snapped to a whole grid multiple, so a
					// value between grid lines is moved onto one.
					inStartX = inStartColumn * gridX;
					// Both the snapped twip value and the requested value are handed to the change
					// record.
					ChangeProperty(EmPropertyId.ObjectColumn, inStartX, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					inStartX = value;
				}
				// The base receives the snapped value in LP mode and the raw value otherwise.
				base.StartX = inStartX;
			}
		}

		/// <summary>
		///     Vertical position [twips]
		/// </summary>
		public override long StartY
		{
			get
			{
				if (isLpMode)
				{
					return inStartRow * gridY;
				}
				else
				{
					return base.StartY;
				}
			}
			set
			{
				// Same snapping as StartX, using gridY and rows.
				inStartRow = UnitConv.dRound(Convert.ToDouble(value) / gridY);
				if (isLpMode)
				{
					inStartY = inStartRow * gridY;
					ChangeProperty(EmPropertyId.ObjectRow, inStartY, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					inStartY = value;
				}
				base.StartY = inStartY;
			}
		}

		/// <summary>
		///     Width of the object [twips]
		/// </summary>
		public override long Width
		{
			get
			{
				if (isLpMode)
				{
					return inNumColumns * gridX;
				}
				else
				{
					return base.Width;
				}
			}
			set
			{
				// Width is snapped to whole columns the same way as StartX.
				inNumColumns = UnitConv.dRound(Convert.ToDouble(value) / gridX);
				if (isLpMode)
				{
					inWidth = inNumColumns * gridX;
					ChangeProperty(EmPropertyId.ObjectColumnWidth, inWidth, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					inWidth = value;
				}
				base.Width = inWidth;
			}
		}

		/// <summary>
		///     Height of the object [twips]
		/// </summary>
		public override long Height
		{
			get
			{
				if (isLpMode)
				{
					return inNumRows * gridY;
				}
				else
				{
					return base.Height;
				}
			}
			set
			{
				// Height is snapped to whole rows the same way.
				inNumRows = UnitConv.dRound(Convert.ToDouble(value) / gridY);
				if (isLpMode)
				{
					inHeight = inNumRows * gridY;
					ChangeProperty(EmPropertyId.ObjectRowHeight, inHeight, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					inHeight = value;
				}
				base.Height = inHeight;
			}
		}

		/// <summary>
		///     Roundness degree [twips]
		/// </summary>
		public long RoundSize
		{
			get
			{
				if (!isLpMode)
				{
					return (long)GetProperty(EmPropertyId.RoundBoxRoundSize, Unit, EmUnit.Twip1000);
				}
				else
				{
					return inRoundSize;
				}
			}
			set
			{
				// Roundness check
				if (!isLpMode)
				{
					// The limit is half of the smaller absolute side, e.g. width 1000 and height
					// 600 give 300.
					long roundMax = System.Math.Min(System.Math.Abs(Width), System.Math.Abs(Height)) / 2;
					if (value < 0L || value > roundMax)
					{
						// An out-of-range value is only logged; the next line still writes it.
						CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, value, new CnException("Alvovia.CnDraw.Error.InvalIdRoundSize"));
					}
					ChangeProperty(EmPropertyId.RoundBoxRoundSize, value, Unit, EmUnit.Twip1000);
					CoReports.Logger.outLogFlg = false;
					// The round type follows the size: 0 when the size is 0, otherwise 15. Logging
					// is muted for this secondary change and switched on afterwards.
					ChangeProperty(EmPropertyId.RoundBoxRoundType, value == 0L ? 0L : 15L);
					CoReports.Logger.outLogFlg = true;
				}
				else
				{
					// In LP mode only the cache changes; nothing is written to the backing object.
					inRoundSize = value;
				}
			}
		}

		/// <summary>
		///     Frame
		/// </summary>
		public bool Frame
		{
			get
			{
				return (bool)GetProperty(EmPropertyId.GraphicFrame);
			}
			set
			{
				ChangeProperty(EmPropertyId.GraphicFrame, value);
			}
		}
		#endregion

		#region ILpMode Member

		/// <summary>
		///     Start column
		/// </summary>
		public long StartColumn
		{
			get
			{
				if (IsLpMode())
				{
					// The stored column property is read back scaled by gridX.
					return (long)GetProperty(EmPropertyId.ObjectColumn, gridX, Unit, EmUnit.Twip1000);
				}
				else
				{
					// Reading this outside LP mode calls EnableLpMode as a side effect before
					// returning the cached count.
					EnableLpMode(gridX, gridY);
					return inStartColumn;
				}
			}
			set
			{
				// The twip position is computed from the grid before the mode check, so the change
				// record gets value * gridX.
				inStartX = value * gridX;
				if (!isLpMode)
				{
					EnableLpMode(gridX, gridY);
				}
				else
				{
					inStartColumn = value;
				}
				ChangeProperty(EmPropertyId.ObjectColumn, inStartX, value, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Start row
		/// </summary>
		public long StartRow
		{
			get
			{
				if (IsLpMode())
				{
					return (long)GetProperty(EmPropertyId.ObjectRow, gridY, Unit, EmUnit.Twip1000);
				}
				else
				{
					EnableLpMode(gridX, gridY);
					return inStartRow;
				}
			}
			set
			{
				inStartY = value * gridY;
				if (!isLpMode)
				{
					EnableLpMode(gridX, gridY);
				}
				else
				{
					inStartRow = value;
				}
				ChangeProperty(EmPropertyId.ObjectRow, inStartY, value, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     End column
		/// </summary>
		public long EndColumn
		{
			get
			{
				// The end is derived, not stored: start plus count.
				return StartColumn + NumColumns;
			}
			set
			{
				// Only the count changes and the start stays put; an end before the start still
				// gives a positive count, e.g. start 5 and end 2 give 3 columns.
				NumColumns = System.Math.Abs(value - StartColumn);
			}
		}

		/// <summary>
		///     End row
		/// </summary>
		public long EndRow
		{
			get
			{
				return StartRow + NumRows;
			}
			set
			{
				NumRows = System.Math.Abs(value - StartRow);
			}
		}

		/// <summary>
		///     Number of columns
		/// </summary>
		public long NumColumns
		{
			get
			{
				if (IsLpMode())
				{
					return (long)GetProperty(EmPropertyId.ObjectColumnWidth, gridX, Unit, EmUnit.Twip1000);
				}
				else
				{
					EnableLpMode(gridX, gridY);
					return inNumColumns;
				}
			}
			set
			{
				// Zero is allowed; a negative count is only logged and leaves the box unchanged.
				if (0L <= value)
				{
					inWidth = value * gridX;
					if (!isLpMode)
					{
						EnableLpMode(gridX, gridY);
					}
					else
					{
						inNumColumns = value;
					}
					ChangeProperty(EmPropertyId.ObjectColumnWidth, inWidth, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					// No exception is thrown here; the error is passed to the logger with the
					// rejected value.
					CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, value, new CnException("Alvovia.CnDraw.Error.InvalIdNumColumns"));
				}
			}
		}

		/// <summary>
		///     Number of lines
		/// </summary>
		public long NumRows
		{
			get
			{
				if (IsLpMode())
				{
					return (long)GetProperty(EmPropertyId.ObjectRowHeight, gridY, Unit, EmUnit.Twip1000);
				}
				else
				{
					EnableLpMode(gridX, gridY);
					return inNumRows;
				}
			}
			set
			{
				// Same rule as NumColumns: zero is accepted and negatives are only logged.
				if (0L <= value)
				{
					inHeight = value * gridY;
					if (!isLpMode)
					{
						EnableLpMode(gridX, gridY);
					}
					else
					{
						inNumRows = value;
					}
					ChangeProperty(EmPropertyId.ObjectRowHeight, inHeight, value, Unit, EmUnit.Twip1000);
				}
				else
				{
					CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, value, new CnException("Alvovia.CnDraw.Error.InvalIdNumRows"));
				}
			}
		}

		/// <summary>
		///     LPMode enable
		/// </summary>
		/// <param name="gridSpacingX">Lattice distance in horizontal direction</param>
		/// <param name="gridSpacingY">Lattice distance in vertical direction</param>
		public void EnableLpMode(long gridSpacingX, long gridSpacingY)
		{
			// Conversion happens only for a box not on a layer; otherwise the call just logs.
			if (this.cnLayer == null)
			{
				CoReports.Logger.outLogFlg = false;
				if (!IsLpMode())
				{
					// X start point
					long oldStartX = StartX;
					// Y start point
					long oldStartY = StartY;
					// width
					long oldWidth = Width;
					// height
					long oldHeight = Height;
					// Lattice distance setting
					SetLayerMode(gridSpacingX, gridSpacingY);
					// initial value
					StartColumn = UnitConv.dRound(Convert.ToDouble(oldStartX) / gridX);
					// The old twip geometry is read before SetLayerMode and divided by the new
					// spacing, e.g. StartY 1000 with spacing 250 gives row 4.
					StartRow = UnitConv.dRound(Convert.ToDouble(oldStartY) / gridY);
					NumColumns = UnitConv.dRound(Convert.ToDouble(oldWidth) / gridX);
					NumRows = UnitConv.dRound(Convert.ToDouble(oldHeight) / gridY);
					// The flag is left true when this method ends.
					isLpMode = true;
				}
			}
			CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, "", null);
		}

		/// <summary>
		/// Disables LP mode.
		/// </summary>
		public void DisableLpMode()
		{
			// Only a box with no layer is changed; the grid caches are then reset.
			if (this.cnLayer == null)
			{
				CoReports.Logger.outLogFlg = false;
				// if there is a layer, it determines a layer mode
				if (this.cnLayer != null && this.cnLayer.LayerMode == ConLayerMode.Lp)
				{
					isLpMode = true;
				}
				else
				{
					isLpMode = false;
				}
				// Cached counts are cleared so the twip setters recompute them on the next set.
				inStartColumn = 0L;
				inStartRow = 0L;
				inNumColumns = 0L;
				inNumRows = 0L;
			}
			CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, "", null);
		}

		/// <summary>
		/// Is LP mode
		/// </summary>
		/// <returns>True if LP mode is ON</returns>
		public bool IsLpMode()
		{
			// Every call is logged, including the many internal checks.
			CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, isLpMode, null);
			return isLpMode;
		}
		#endregion

		#region Internal member

		/// <summary>
		/// CxFedObject conversion
		/// </summary>
		internal override void SetDrawObject()
		{
			base.SetDrawObject();
			// The round size is cached after the base conversion so the LP-mode getter has a
			// value.
			inRoundSize = RoundSize;
		}

		internal override void SetLayerMode(long x, long y)
		{
			base.SetLayerMode(x, y);
			// Spacing is stored before the caches are refreshed, because the column and row
			// getters scale by it.
			gridX = x;
			gridY = y;
			// The caches are refreshed through the ILpMode getters so they match the new spacing.
			inStartColumn = StartColumn;
			inStartRow = StartRow;
			inNumColumns = NumColumns;
			inNumRows = NumRows;
		}

		internal void ChangeObjectToLp(long gridSpacingX, long gridSpacingY, EmUnit emUnit)
		{
			// Each dimension is converted from emUnit to twips and divided by the spacing passed
			// in, not gridX; e.g. 1440 twips with spacing 720 give column 2.
			StartColumn = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(StartX, emUnit, false)) / gridSpacingX);
			StartRow = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(StartY, emUnit, false)) / gridSpacingY);
			NumColumns = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(Width, emUnit, false)) / gridSpacingX);
			NumRows = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(Height, emUnit, false)) / gridSpacingY);
		}
		#endregion
	}
}
