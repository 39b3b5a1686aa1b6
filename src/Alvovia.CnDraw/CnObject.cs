using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.Object;

namespace Alvovia.CnDraw
{
	/// <summary>
	/// 基本オブジェクトクラス
	/// </summary>
	public class CnObject
	{
		#region デザインプロパティ
		/// <summary>
		/// オブジェクト名を取得します。
		/// </summary>
		public string Name
		{
			get { return (string)GetProperty( EmPropertyId.BaseName ); }
		}
		/// <summary>
		/// オブジェクトの表示・非表示設定を取得・設定します。
		/// </summary>
		public virtual bool Visible
		{
			get { return (bool)GetProperty( EmPropertyId.ObjectVisible ); }
			set
			{
				if ( !isListCell )
				{
					ChangeProperty( EmPropertyId.ObjectVisible, value );
				}
			}
		}
		/// <summary>
		/// オブジェクトの背景色を取得・設定します。
		/// </summary>
		public virtual Color BackColor
		{
			get { return (Color)GetProperty( EmPropertyId.GraphicBackColor ); }
			set { ChangeProperty( EmPropertyId.GraphicBackColor, value ); }
		}
		/// <summary>
		/// オブジェクトの印刷黒塗り防止[背景部]を取得・設定します。
		/// </summary>
		public virtual bool Transparent
		{
			get
			{
				bool data = false;
				int lData;
				// The outer property read would write its own log line on top of the one written
				// below, so property logging is switched off around the read and restored
				// afterwards.
				if ( !CoReports.Logger.outLogFlg )
				{
					lData = (int)GetProperty( EmPropertyId.GraphicTransparent );
				}
				else
				{
					CoReports.Logger.outLogFlg = false;
					lData = (int)GetProperty( EmPropertyId.GraphicTransparent );
					CoReports.Logger.outLogFlg = true;
				}
				// Any nonzero stored level counts as transparent, not just 100.
				if ( lData != 0 )
				{
					data = true;
				}
				CoReports.WriteLogProperty( 1, data, null );
				return data;
			}
			set
			{
				// Stored as an integer level, 100 when transparent and 0 when not, while the bool
				// is passed separately so the log shows the value the caller gave.
				int fData = value == true ? 100 : 0;
				ChangeProperty( EmPropertyId.GraphicTransparent, fData, value );
			}
		}
		/// <summary>
		/// オブジェクトのX位置を取得・設定します。
		/// </summary>
		public virtual long StartX
		{
			get { return (long)GetProperty( EmPropertyId.ObjectStartX, Unit, EmUnit.Twip1000 ); }
			set
			{
				ChangeProperty( EmPropertyId.ObjectStartX, value, Unit, EmUnit.Twip1000 );
			}
		}
		/// <summary>
		/// オブジェクトのY位置を取得・設定します。
		/// </summary>
		public virtual long StartY
		{
			get { return (long)GetProperty( EmPropertyId.ObjectStartY, Unit, EmUnit.Twip1000 ); }
			set
			{
				ChangeProperty( EmPropertyId.ObjectStartY, value, Unit, EmUnit.Twip1000 );
			}
		}
		/// <summary>
		/// オブジェクトの幅を取得・設定します。
		/// </summary>
		public virtual long Width
		{
			get
			{
				// In logical position mode the size lives only in inWidth and the form data is
				// neither read nor changed.
				if ( !isLpMode )
				{
					return (long)GetProperty( EmPropertyId.ObjectWidth, Unit, EmUnit.Twip1000 );
				}
				else
				{
					return inWidth;
				}
			}
			set
			{
				if ( !isLpMode )
				{
					// Only boxes and barcodes are range checked; an out-of-range size is logged
					// but still applied.
					if ( ( this.cxObject is CxBox ) || ( this.cxObject is CxBarcode ) )
					{
						IsValidTwips( value, Unit );
					}
					ChangeProperty( EmPropertyId.ObjectWidth, value, Unit, EmUnit.Twip1000 );
				}
				else
				{
					inWidth = value;
				}
			}
		}
		/// <summary>
		/// オブジェクトの高さを取得・設定します。
		/// </summary>
		public virtual long Height
		{
			get
			{
				if ( !isLpMode )
				{
					return (long)GetProperty( EmPropertyId.ObjectHeight, Unit, EmUnit.Twip1000 );
				}
				else
				{
					return inHeight;
				}
			}
			set
			{
				if ( !isLpMode )
				{
					if ( ( this.cxObject is CxBox ) || ( this.cxObject is CxBarcode ) )
					{
						IsValidTwips( value, Unit );
					}
					ChangeProperty( EmPropertyId.ObjectHeight, value, Unit, EmUnit.Twip1000 );
				}
				else
				{
					inHeight = value;
				}
			}
		}
		#endregion
		#region メソッド
		/// <summary>
		/// オブジェクトの描画順を最前面に移動します。
		/// </summary>
		public void MoveBottom()
		{
			// A list cell is only logged as an invalid call here; the draw order still changes.
			if ( ( this is CnText ) && ( this as CnText ).isListCell )
			{
				CoReports.WriteLogMethod( 1, "", new CnException( "Alvovia.CnDraw.Error.InvalIdMethods" ) );
			}
			// Each move takes the next value of the form-wide counter, so a later move always gets
			// a larger sequence than an earlier one, whichever direction it went.
			int seq = cnLayer.CnPage.CnForm.changeSeqObject++;
			ChangeProperty( EmPropertyId.ObjectPositionBottom, seq );
			// The layer's object list must be re-sorted after the sequence changes, or drawing
			// keeps the old order.
			cnLayer.CnObjects.ObjectDrawSeqChange();
		}
		/// <summary>
		/// オブジェクトの描画順を最背面に移動します。
		/// </summary>
		public void MoveTop()
		{
			if ( ( this is CnText ) && ( this as CnText ).isListCell )
			{
				CoReports.WriteLogMethod( 1, "", new CnException( "Alvovia.CnDraw.Error.InvalIdMethods" ) );
			}
			int seq = cnLayer.CnPage.CnForm.changeSeqObject++;
			ChangeProperty( EmPropertyId.ObjectPositionTop, seq );
			cnLayer.CnObjects.ObjectDrawSeqChange();
		}
		/// <summary>
		///オブジェクトを初期化します。
		///</summary>
		///<remarks>
		///変更内容を破棄し、元のオブジェクトの状態に戻します。
		///</remarks>
		public void Initialize()
		{
			Initialize( true );
		}
		#endregion
		#region 論理メンバ
		/// <summary>
		/// 同一フォーム内の変更を取得する
		/// </summary>
		protected ArrayList UpdateDataList
		{
			get
			{
				// With no layer there is no form to record into, so changes are passed a null
				// list.
				if ( cnLayer == null )
				{
					return null;
				}
				return cnLayer.CnPage.CnForm.DataCollection.ObjectsList;
			}
		}
		/// <summary>
		/// Layer の単位を取得する
		/// </summary>
		internal ConUnit Unit
		{
			get
			{
				if ( cnLayer == null )
				{
					// Objects not yet placed on a layer fall back to 1/100 mm.
					return ConUnit.Mm100;
				}
				return cnLayer.Unit;
			}
		}
		/// <summary>
		/// メンバ変数をセットします。
		/// </summary>
		/// <param name="layer">CnLayer</param>
		/// <param name="obj">CxObject</param>
		internal virtual void SetMember( CnLayer layer, CxObject obj )
		{
			cnLayer = layer;
			// The previous form object is disposed before being replaced, so a caller must not
			// keep using it after this call.
			if ( cxObject != null )
			{
				cxObject.Dispose();
			}
			cxObject = obj;
		}
		/// <summary>
		/// 印刷設定のプロパティの現在値領域をセットします。
		/// </summary>
		internal virtual void SetDrawObject()
		{
			// Takes a snapshot of the current values for print settings; later property changes do
			// not update these fields.
			inStartX = StartX;
			inStartY = StartY;
			inWidth = Width;
			inHeight = Height;
			inBackColor = BackColor;
			inTransparent = Transparent;
		}
		/// <summary>
		/// CxObject の物理単位を取得し、SM単位に変換して返す
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <returns>object: プロパティの値</returns>
		protected object GetProperty( EmPropertyId changeId )
		{
			CreatCxObject();
			object data = null;
			try
			{
				data = PropertyControl.GetProperty( cxObject, changeId );
				// The object ID is shown one higher than stored, so a stored 0 is returned as 1.
				if ( changeId == EmPropertyId.ObjectId )
				{
					data = (int)data + 1;
				}
				CoReports.WriteLogProperty( 2, data, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, data, exp );
			}
			return data;
		}
		/// <summary>
		/// CxObject の物理単位を取得し、SM単位に変換して返す
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="drawUnit">CnDraw.Constants.ConUnit: ドローの単位</param>
		/// <param name="emUnit">EmUnit: Fed中の基本単位</param>
		/// <returns>object: プロパティの値</returns>
		protected object GetProperty( EmPropertyId changeId, ConUnit drawUnit, EmUnit emUnit )
		{
			CreatCxObject();
			object data = null;
			try
			{
				data = PropertyControl.GetProperty( cxObject, changeId, drawUnit, emUnit );
				CoReports.WriteLogProperty( 2, data, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, data, exp );
			}
			return data;
		}
		/// <summary>
		/// CxObject の物理単位を取得し、SM単位に変換して返す
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="grid">long: 1つの単位</param>
		/// <param name="drawUnit">CnDraw.Constants.ConUnit: ドローの単位</param>
		/// <param name="emUnit">EmUnit: Fed中の基本単位</param>
		/// <returns>object: プロパティの値</returns>
		protected object GetProperty( EmPropertyId changeId, long grid, ConUnit drawUnit, EmUnit emUnit )
		{
			CreatCxObject();
			long data = 0;
			try
			{
				// Integer division drops any remainder: 1050 with a grid of 100 gives 10. A grid
				// of 0 throws, is logged, and 0 is returned.
				data = (long)PropertyControl.GetProperty( cxObject, changeId, drawUnit, emUnit ) / grid;
				CoReports.WriteLogProperty( 2, data, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, data, exp );
			}
			return data;
		}
		/// <summary>
		/// CxObject の物理単位を取得し、SM単位に変換して返す
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="data">long: データ値（変更したい値）</param>
		/// <param name="grid">long: 1つの単位</param>
		/// <param name="drawUnit">CnDraw.Constants.ConUnit: ドローの単位</param>
		/// <param name="emUnit">EmUnit: Fed中の基本単位</param>
		/// <param name="plus">true なら n マスの位置、false なら n マスの幅を返す。</param>
		/// <returns></returns>
		protected object GetProperty( EmPropertyId changeId, long data, long grid, ConUnit drawUnit, EmUnit emUnit, bool plus )
		{
			CreatCxObject();
			long cells = 0;
			try
			{
				cells = (long)PropertyControl.GetProperty( cxObject, changeId, drawUnit, emUnit ) / grid;
				if ( plus )
				{
					cells += data;
				}
				else
				{
					// The difference is taken as a positive count: a position of 10 cells against
					// 15 gives 5.
					cells = Math.Abs( cells - data );
				}
				CoReports.WriteLogProperty( 2, cells, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, cells, exp );
			}
			return cells;
		}
		/// <summary>
		/// CnDraw からのプロパティ変更より、Form 内のデータを変更します。
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="data">object: 物理プロパティ値 ( 図形以外はそのまま返してください。 )</param>
		protected void ChangeProperty( EmPropertyId changeId, object data )
		{
			CreatCxObject();
			try
			{
				PropertyControl.ChangeProperty( cxObject, changeId, data, UpdateDataList );
				// A list field also drops the per-cell changes of the same kind, so the field-wide
				// value is not overridden by older cell values.
				if ( this is CnListField )
				{
					( this as CnListField ).DeleteCellChangeId( changeId );
				}
				CoReports.WriteLogProperty( 2, data, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, data, exp );
			}
		}
		/// <summary>
		/// CnDraw からのプロパティ変更より、Form 内のデータを変更します。
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="data">object: プロパティ値</param>
		/// <param name="drawUnit">CnDraw.Constants.ConUnit: ドローの単位</param>
		/// <param name="emUnit">EmUnit: Fed中の基本単位</param>
		protected void ChangeProperty( EmPropertyId changeId, object data, ConUnit drawUnit, EmUnit emUnit )
		{
			CreatCxObject();
			try
			{
				PropertyControl.ChangeProperty( cxObject, changeId, data, UpdateDataList, drawUnit, emUnit );
				if ( this is CnListField )
				{
					( this as CnListField ).DeleteCellChangeId( changeId );
				}
				CoReports.WriteLogProperty( 2, data, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, data, exp );
			}
		}
		/// <summary>
		/// CnDraw からのプロパティ変更より、Form 内のデータを変更します。
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="data">object: 物理プロパティ値 ( 図形以外はそのまま返してください。 )</param>
		/// <param name="logData">object: ログ用</param>
		protected void ChangeProperty( EmPropertyId changeId, object data, object logData )
		{
			CreatCxObject();
			try
			{
				PropertyControl.ChangeProperty( cxObject, changeId, data, UpdateDataList );
				if ( this is CnListField )
				{
					( this as CnListField ).DeleteCellChangeId( changeId );
				}
				CoReports.WriteLogProperty( 2, logData, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, logData, exp );
			}
		}
		/// <summary>
		/// CnDraw からのプロパティ変更より、Form 内のデータを変更します。
		/// </summary>
		/// <param name="changeId">EmPropertyId: プロパティ種類</param>
		/// <param name="data">object: プロパティ値</param>
		/// <param name="logData">object: ログ用</param>
		/// <param name="drawUnit">CnDraw.Constants.ConUnit: ドローの単位</param>
		/// <param name="emUnit">EmUnit: Fed中の基本単位</param>
		protected void ChangeProperty( EmPropertyId changeId, object data, object logData, ConUnit drawUnit, EmUnit emUnit )
		{
			CreatCxObject();
			try
			{
				PropertyControl.ChangeProperty( cxObject, changeId, data, UpdateDataList, drawUnit, emUnit );
				if ( this is CnListField )
				{
					( this as CnListField ).DeleteCellChangeId( changeId );
				}
				CoReports.WriteLogProperty( 2, logData, null );
			}
			catch ( Exception exp )
			{
				CoReports.WriteLogProperty( 2, logData, exp );
			}
		}
		/// <summary>
		/// 指定オブジェクトをコピーします。
		/// </summary>
		/// <param name="cnObject">[in] : 指定オブジェクト</param>
		protected virtual void CopyObject( CnObject cnObject )
		{
			// Geometry is set before the other properties, and through the virtual setters, so
			// subclass checks run on the copy too.
			CreateObject( cnObject.StartX, cnObject.StartY, cnObject.Width, cnObject.Height );
			BackColor = cnObject.BackColor;
			Transparent = cnObject.Transparent;
			Visible = cnObject.Visible;
		}
		/// <summary>
		/// 座標と幅と高さを設定してオブジェクトを作成します。
		/// </summary>
		/// <param name="startX">[in] : レイヤ内のX座標</param>
		/// <param name="startY">[in] : レイヤ内のY座標</param>
		/// <param name="width">[in] : オブジェクトの幅</param>
		/// <param name="height">[in] : オブジェクトの高さ</param>
		protected virtual void CreateObject( long startX, long startY, long width, long height )
		{
			StartX = startX;
			StartY = startY;
			this.Width = width;
			Height = height;
		}
		/// <summary>
		/// 論理位置モードに切り替えます。
		/// </summary>
		/// <param name="x">論理時のX位置（mm）</param>
		/// <param name="y">論理時のY位置（mm）</param>
		internal virtual void SetLayerMode( long x, long y )
		{
			// Once switched on, nothing here switches logical mode off again, and x and y are not
			// stored.
			isLpMode = true;
		}
		#endregion
		#region 非 public ローカル関数群
		/// <summary>
		/// CxObject のインスタンスオブジェクトを生成します。
		/// </summary>
		/// <remarks>
		/// プロパティ参照時など、cxObject が null の場合にその場で生成します。
		/// </remarks>
		private void CreatCxObject()
		{
			// The form object is created lazily on first property access, chosen by the concrete
			// subclass; any other subclass keeps a null object.
			if ( cxObject != null )
			{
				return;
			}
			if ( this is CnBox )
			{
				cxObject = new CxRoundBox();
			}
			else if ( this is CnText )
			{
				cxObject = new CxLabel();
			}
			else if ( this is CnLine )
			{
				cxObject = new CxPolygon( EmObjectType.Line );
			}
			else if ( this is CnCircle )
			{
				cxObject = new CxCircle();
			}
		}
		/// <summary>
		/// FED のオブジェクトを初期化します。
		/// </summary>
		internal void Initialize( bool copy )
		{
			// An object not on a layer has no recorded changes and nothing to reset.
			if ( cnLayer == null )
			{
				return;
			}
			// リストフィールド対策
			if ( this is CnListField )
			{
				CxList current = (CxList)cxObject;
				// Cells of a list field have their own change records, which must be removed one
				// by one before the field itself is reset.
				for ( short col = 0; col < current.Columns; col++ )
				{
					for ( short row = 0; row < current.Rows; row++ )
					{
						CxObject cell = current.GetCellData( col, row );
						PropertyControl.DeleteChangeData( (long)cell.ObjectID, UpdateDataList );
					}
				}
			}
			if ( copy )
			{
				// The recorded move is fetched first and handed to the delete, so it is treated
				// apart from the other changes for this object.
				PropChange bkCh = PropertyControl.GetMoveChangeData( (long)cxObject.ObjectID, UpdateDataList );
				PropertyControl.DeleteChangeData( (long)cxObject.ObjectID, UpdateDataList, bkCh );
				// The design state is restored from the form's original object with the same
				// index.
				CxObject original = (CxObject)cnLayer.CnPage.CnForm.FedObjectOrg.FindIndexClass( cxObject.Index );
				cxObject.Copy( original );
			}
			else
			{
				PropertyControl.DeleteChangeData( (long)cxObject.ObjectID, UpdateDataList );
			}
		}
		/// <summary>
		/// twips単位の値が png で指定できる範囲内かチェックします。
		/// </summary>
		/// <param name="value">long: 指定値</param>
		/// <param name="drawUnit"> ConUnit: 単位</param>
		protected void IsValidTwips( long value, ConUnit drawUnit )
		{
			long sizeTwips = PropertyControl.ConvUnitToTwips( value, drawUnit );
			// Negative sizes and sizes beyond 1700787401 twips are only logged; the value is still
			// applied by the caller.
			if ( ( sizeTwips < 0 ) || ( Math.Abs( sizeTwips ) > 1700787401L ) )
			{
				CoReports.WriteLogProperty( 3, value, new CnException( "Alvovia.CnDraw.Error.InvalIdSize" ) );
			}
		}
		#endregion
		#region 非ドキュメント ( 内部で使用しています。 )
		/// <summary>
		/// 所属レイヤ
		/// </summary>
		protected CnLayer cnLayer;
		/// <summary>
		/// 対応する Fed オブジェクト
		/// </summary>
		internal CxObject cxObject;
		/// <summary>
		/// リストのセルかどうか
		/// </summary>
		internal bool isListCell;
		/// <summary>
		/// 論理位置モードかどうか
		/// </summary>
		internal bool isLpMode;
		/// <summary>
		/// 印刷設定変更のX位置
		/// </summary>
		internal long inStartX;
		/// <summary>
		/// 印刷設定変更のY位置
		/// </summary>
		internal long inStartY;
		/// <summary>
		/// 印刷設定変更の幅
		/// </summary>
		internal long inWidth;
		/// <summary>
		/// 印刷設定変更の高さ
		/// </summary>
		internal long inHeight;
		/// <summary>
		/// 印刷設定変更の背景色
		/// </summary>
		internal Color inBackColor = Color.White;
		/// <summary>
		/// 印刷設定変更の背景色透明フラグ
		/// </summary>
		internal bool inTransparent = true;
		#endregion
	}
}
