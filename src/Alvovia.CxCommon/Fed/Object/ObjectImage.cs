/*
 * Defines CxImage, the picture object, along with its image-field and OLE subclasses and a small
 * CxJoin holder. CxImage keeps the file name and picture metadata as fields. The property system
 * reads and writes these by id through GetProperty and ChangeProperty, which hand each field and
 * the before list to ChangeData.ChangeSub. The decoded picture is cached in imageData only when
 * GetImageData is called. ClearImageData drops that cache on Copy, on Dispose and when an OLE
 * object's file changes, so ImageData stays null until GetImageData runs again. The
 * GetKeepRatioRect overloads resize a rectangle toward a point while keeping a given
 * width-to-height ratio.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

using Alvovia.CxCommon.Fed.Object;

using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed.Object
{
#region CxImage クラス
/// <summary>
/// 画像クラス
/// 画像(Image)フィールド(ImageField)
/// OLE(Ole)オブジェクトのベースとなるクラス
/// </summary>
public class CxImage :CxBox
{
	//-ファイル名
	private string		fileName;

	//-画像データ(保存はしない)
	private System.Drawing.Image		imageData;

	//-フィールドかどうか
	private int		isField;

	//-基本的に未使用(ファイルから保存データを作った時は常にfallse)
	private bool		embed;
	//-イメージ種別 
	private EmImageType	imageType;

	//-画像横幅
	private long		imageWidth;

	//-画像縦幅
	private long		imageHeight;

	//-縦横比を保持
	private bool		keepRatio;

	//-データサイズ
	private ulong		dataSize;

	//-一時ファイル名
	private string		tempFile;

	//ドキュメント情報にはじめて挿入されたイメージかどうか
	private bool		documentFlag;

	//イメージを領域に合わせて大きさを変えるかどうか(OLEのみ)
	private bool		imageAbjust;

	//->971111
	//イメージデータのDPI(画像の解像度情報ではなく値を意図的に変える場合)
	private long		imageDpi;

	//イメージデータ(bmp、jpg、gif)のみ
	//ドラッグドロップ中のダミー
	private string		dummyData = string.Empty;

		//--------------------------------------------------------------------
	/// <summary>
	/// 初期
	/// </summary>
		//--------------------------------------------------------------------
	public CxImage()
	{
		// The subclass constructors run after this one and replace objectType with ImageField or
		// Ole.
		objectType	= EmObjectType.Image;

		fileName	= "";

	// 未定義の場合の初期化のみ
		embed		= false;

		imageType	= EmImageType.Unknown;
		imageWidth	= 0;
		imageHeight	= 0;
		keepRatio	= false;
		dataSize	= 0;

		tempFile	= "";
		
		documentFlag = false;
		imageAbjust  = true;
		// Defaults: no file, unknown type, a zero image size and keep-ratio off, with region
		// fitting on, a 600 DPI override and the frame turned off.
		imageDpi	 = 600;	//->971111

		Frame = false;
		dummyData = string.Empty;
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 解放
	/// </summary>
		//--------------------------------------------------------------------
	public override void Dispose()
	{
		// The base class is disposed first, then the cached picture is released; a disposed object
		// has a null ImageData.
		base.Dispose ();
		ClearImageData();
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// ファイル名
	/// </summary>
		//--------------------------------------------------------------------
	public string FileName
	{
		get{ return fileName; }
		set{ fileName = value; }
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 画像データ
	/// </summary>
		//--------------------------------------------------------------------
	public System.Drawing.Image ImageData
	{
		get { return imageData; }
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// ファイルから画像データの取り込み
	/// </summary>
		//--------------------------------------------------------------------
	public bool GetImageData()
	{
		// An already loaded picture is reused, so a changed fileName has no effect until
		// ClearImageData has run.
		if( imageData != null ) return true;
		// Without a file name there is nothing to load, and the cache stays empty.
		if( fileName.Length == 0 ) return false;

		string filename = fileName;
		// Embedded objects with a temporary file are read from that file instead of fileName.
		if( Embed && tempFile.Length > 0 ) filename = tempFile;
		// The cache is empty at this point, so this call only guarantees that no old picture is
		// held.
		ClearImageData();

		try
		{
			// The file is first opened as a Bitmap to learn its real format from RawFormat.
			imageData = new Bitmap( filename );
				 // WMF, EMF and memory-bitmap formats are reopened as a Metafile so that the
				 // vector data is kept; such pictures are never rotated.
				 if( imageData.RawFormat.Guid == ImageFormat.Wmf.Guid 
				  || imageData.RawFormat.Guid == ImageFormat.Emf.Guid 
				  || imageData.RawFormat.Guid == ImageFormat.MemoryBmp.Guid )
			{
				imageData.Dispose();	
				imageData = new Metafile( filename );
			}
			else
			{
				// Raster pictures are turned to match the object's direction: RightToLeft by 180,
				// UpToDown by 90 and DownToUp by 270 degrees. LeftToRight has no case and stays as
				// it is.
				switch(Direction)
				{
					case EmDirection.RightToLeft:
						imageData.RotateFlip(RotateFlipType.Rotate180FlipNone);
						break;
					case EmDirection.UpToDown:
						imageData.RotateFlip(RotateFlipType.Rotate90FlipNone);
						break;
					case EmDirection.DownToUp:
						imageData.RotateFlip(RotateFlipType.Rotate270FlipNone);
						break;
				}//end of switch(Direction)
			}

		    // The size is read after rotation, so a 400x300 bitmap with UpToDown direction is
		    // stored as 300x400.
		    imageWidth	= imageData.Size.Width;
			imageHeight	= imageData.Size.Height;

		}
		catch(Exception ex)
		{
			// Any failure to open or decode the file ends with false instead of an exception.
			string msg = ex.Message;
			return false;
		}
		return true;

	}//end of GetImageData

		//--------------------------------------------------------------------
	/// <summary>
	/// 画像のサイズを返す
	/// Windows領域作成前に呼ぶこと
	/// </summary>
		//--------------------------------------------------------------------
	private System.Drawing.Size GetImageSize( string filename )
	{
		// Measures a picture file without caching it. The result stays (0,0) when the file cannot
		// be read.
		System.Drawing.Size	size = new System.Drawing.Size( 0, 0 );
		try
		{
			// Format detection works as in GetImageData, but no rotation is applied, so the raw,
			// unrotated size is returned.
			System.Drawing.Image img = new Bitmap( filename );
				 if( img.RawFormat.Guid == ImageFormat.Wmf.Guid 
				  || img.RawFormat.Guid == ImageFormat.Emf.Guid 
				  || img.RawFormat.Guid == ImageFormat.MemoryBmp.Guid )
			{
				img.Dispose();	
				img = new Metafile( filename );
			}

			size = img.Size;
			// The temporary image is disposed at once, so nothing stays open after the call.
			img.Dispose();
		}
		catch
		{
		}
		return size;

	}//end of GetImageSize

		//--------------------------------------------------------------------
	/// <summary>
	/// 領域サイズの取得
	/// 他のものは回転(RotatedPronameId.ImageDirection)した物かそうでないか注意すること
	/// </summary>
		//--------------------------------------------------------------------
	public override System.Drawing.Rectangle GetRectangle()
	{
		// The base class works out the on-screen rectangle from Direction together with Width and
		// Height.
		return base.GetRectangleWithDirection( Direction, Width, Height );
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 画像データのクリア
	/// </summary>
		//--------------------------------------------------------------------
	public void ClearImageData()
	{
		if( imageData != null )
		{
			// The picture is disposed before the field is cleared, so its GDI+ resources are
			// released at once.
			ImageData.Dispose();
			imageData = null;
		}
	}

#region プロパティ
		//--------------------------------------------------------------------
	/// <summary>
	/// フィールドかどうか(値を保持するだけ)
	/// </summary>
		//--------------------------------------------------------------------
	public int IsField
	{
		get { return isField; }
		set { isField = value; }
	}

	public bool Embed
	{
		get { return embed; }
		set { embed = value; }
	}
	
		//--------------------------------------------------------------------
	/// <summary>
	/// コンビニ宣言にイメージタイプの指定があるので別に使う
	/// </summary>
		//--------------------------------------------------------------------
	public EmImageType ImageType
	{
		get { return imageType; }
		set { imageType = value; }
	}

	public long ImageWidth
	{
		get { return imageWidth; }
		set { imageWidth = value; }
	}

	public long ImageHeight
	{
		get { return imageHeight; }
		set { imageHeight = value; }
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 縦横比を保持, プロパティお保持するだけ
	/// </summary>
		//--------------------------------------------------------------------
	public bool KeepRatio
	{
		get { return keepRatio; }
		set { keepRatio = value; }
	}

	public ulong DataSize
	{
		get { return dataSize; }
		set { dataSize = value; }
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 一時ファイル名
	/// </summary>
		//--------------------------------------------------------------------
	public string TempFile
	{
		get { return tempFile; }
		set { tempFile = value; }
	}

	public bool DocumentFlag
	{
		get { return documentFlag; }
		set { documentFlag = value; }
	}

	public bool ImageAbjust
	{
		get { return imageAbjust; }
		set { imageAbjust = value; }
	}

	public long ImageDpi
	{
		get { return imageDpi; }
		set { imageDpi = value; }
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 画面スクリプトのイメージフィールドのみ
	/// </summary>
		//--------------------------------------------------------------------
	public string DummyData
	{
		get { return dummyData; }
		set { dummyData = value; }
	}
#endregion

		//--------------------------------------------------------------------
	/// <summary>
	/// 画像の縦横比を保持した矩形を作成
	/// </summary>
	/// <param name="obj">縦横、追加</param>
	/// <param name="maxAttach">TRUE:領域に最大になるように縦横比を変える FALSE:最小に</param>
	/// <returns>true:領域が画像と違う false:画像と同じ</returns>
		//--------------------------------------------------------------------
	public Rectangle GetKeepRatioRect( Rectangle rect, Point point, Size sizeBase, bool maxAttach )
	{
		// Only Width and Height of the result change; its location stays that of rect.
		Rectangle	rectRet = rect;
		// A (0,0) base size is treated as 1x1, which avoids dividing zero by zero.
		if( sizeBase.Width == 0 && sizeBase.Height == 0 ) { sizeBase.Width = 1; sizeBase.Height = 1; } 

		// The desired size is the distance from rect's top-left corner to the dragged point, and
		// it is negative when the point is left of or above the corner.
		Size size = new Size( rect.Width, rect.Height );
		size.Width	= point.X - rect.Left;
		size.Height	= point.Y - rect.Top;

		double	keepRatio;

		// For horizontal directions the ratio is height over width. For the two vertical
		// directions it is width over height, because those pictures are shown turned by 90 or 270
		// degrees.
		if( Direction == EmDirection.LeftToRight 
		 || Direction == EmDirection.RightToLeft )
		{
			keepRatio = (double)sizeBase.Height / (double)sizeBase.Width;
		}
		else
		{
			keepRatio = (double)sizeBase.Width / (double)sizeBase.Height;
		}

		// Each axis is compared by its scale against the base size. With maxAttach the larger
		// scale decides and the result covers the point; without it the smaller scale decides and
		// the result fits inside. On a tie, the width is derived from the height.
		bool	lengthHeight = false;
		if( maxAttach 
		 && Math.Abs((double)size.Width) / sizeBase.Width > Math.Abs((double)size.Height) / sizeBase.Height ) 
		{
			lengthHeight = true;
		}
		if( !maxAttach 
		 && Math.Abs((double)size.Width) / sizeBase.Width < Math.Abs((double)size.Height) / sizeBase.Height ) 
		{
			lengthHeight = true;
		}

		// Example: base 200x100, LeftToRight (ratio 0.5), rect at (0,0), point (300,300). The
		// scales are 1.5 and 3. Without maxAttach the height becomes 0.5*300 = 150, giving
		// 300x150. With maxAttach the width becomes 300/0.5 = 600, giving 600x300.
		bool	olddir;
		if( lengthHeight )
		{
			// The sign of the derived side is kept, so a drag up or to the left still gives a
			// negative extent.
			olddir = size.Height < 0;
			size.Height = (int)UnitConv.dRound( keepRatio * Math.Abs((double)size.Width) );
			if( olddir )	size.Height *= -1;
		}
		else
		{
			olddir = size.Width < 0;
			size.Width = (int)UnitConv.dRound( Math.Abs((double)size.Height) / keepRatio );
			if( olddir )	size.Width *= -1;
		}
		
		rectRet.Width  = size.Width;
		rectRet.Height = size.Height;
		return rectRet;
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// 画像の縦横比を保持した矩形を作成
	/// </summary>
	/// <param name="obj">縦横、追加</param>
	/// <param name="maxAttach">TRUE:領域に最大になるように縦横比を変える FALSE:最小に</param>
	/// <param name="handle">REF:ハンドル番号も変える</param>
	/// <returns>true:領域が画像と違う false:画像と同じ</returns>
		//--------------------------------------------------------------------
	public Rectangle GetKeepRatioRect( Rectangle rect, Point point, Size sizeBase, bool maxAttach, ref Control.Edit.EmTrackerHandle handle )
	{
		// A (0,0) base size is treated as 1x1 to avoid dividing zero by zero.
		if( sizeBase.Width == 0 && sizeBase.Height == 0 ) { sizeBase.Width = 1; sizeBase.Height = 1; } 

		// Each handle measures only the sides it moves: left handles measure from the right edge,
		// right handles from the left edge, top handles from the bottom and bottom handles from
		// the top. Center handles keep the other side's current size.
		Size size = new Size( rect.Width, rect.Height );

		if( handle == Control.Edit.EmTrackerHandle.Left_Top
		 || handle == Control.Edit.EmTrackerHandle.Left_Center
		 || handle == Control.Edit.EmTrackerHandle.Left_Bottom ) size.Width  = rect.Right - point.X;
		if( handle == Control.Edit.EmTrackerHandle.Left_Top
		 || handle == Control.Edit.EmTrackerHandle.Center_Top
		 || handle == Control.Edit.EmTrackerHandle.Right_Top ) size.Height = rect.Bottom - point.Y;

		if( handle == Control.Edit.EmTrackerHandle.Right_Top
		 || handle == Control.Edit.EmTrackerHandle.Right_Center
		 || handle == Control.Edit.EmTrackerHandle.Right_Bottom ) size.Width  = point.X - rect.Left;
		if( handle == Control.Edit.EmTrackerHandle.Left_Bottom
		 || handle == Control.Edit.EmTrackerHandle.Center_Bottom
		 || handle == Control.Edit.EmTrackerHandle.Right_Bottom ) size.Height = point.Y - rect.Top;

		double	keepRatio;

		// Unlike the other overload, this one ignores Direction and always uses base height over
		// base width.
		keepRatio = (double)sizeBase.Height / (double)sizeBase.Width;

		bool	lengthHeight = false;
		// The side handles, Left_Center and Right_Center, always derive the height from the width.
		// Center_Top and Center_Bottom leave lengthHeight false and derive the width from the
		// height.
		if( handle == Control.Edit.EmTrackerHandle.Right_Center
		 || handle == Control.Edit.EmTrackerHandle.Left_Center ) lengthHeight = true;
		// Corner handles use the same rule as the other overload: with maxAttach the larger scale
		// decides, otherwise the smaller one.
		if( handle == Control.Edit.EmTrackerHandle.Left_Top
		 || handle == Control.Edit.EmTrackerHandle.Right_Top
		 || handle == Control.Edit.EmTrackerHandle.Right_Bottom
		 || handle == Control.Edit.EmTrackerHandle.Left_Bottom )
		{
			if( maxAttach 
			 && Math.Abs(size.Width) / (double)sizeBase.Width > Math.Abs(size.Height) / (double)sizeBase.Height ) 
			{
				lengthHeight = true;
			}
			if( !maxAttach 
			 && Math.Abs(size.Width) / (double)sizeBase.Width < Math.Abs(size.Height) / (double)sizeBase.Height ) 
			{
				lengthHeight = true;
			}
		}

		bool	olddir;
		if( lengthHeight )
		{
			olddir = size.Height < 0;
			size.Height = (int)UnitConv.dRound( keepRatio * Math.Abs(size.Width) );
			if( olddir )	size.Height *= -1;
		}
		else
		{
			olddir = size.Width < 0;
			size.Width = (int)UnitConv.dRound( (double)Math.Abs(size.Height) / keepRatio );
			if( olddir )	size.Width *= -1;
		}
		
		// The right and bottom edges are saved before the size changes, because Left_Top puts its
		// corner back against them.
		int		oldRight  = rect.Right;
		int		oldBottom = rect.Bottom;
		rect.Width  = size.Width;
		rect.Height = size.Height;
		// point is a by-value copy here, and its new value is used only to place rect. When the
		// width or height turns negative, the handle passed by ref is changed to its mirror image,
		// so a drag that crosses the opposite edge goes on with the matching handle.
		switch( handle )
		{
		// Example: base 200x100, rect (100,100,200,100), point (0,50). The size is 300x150 with
		// equal scales, so the width is 150/0.5 = 300 and rect becomes (0,50,300,150), with the
		// bottom-right corner at (300,200) unchanged.
		case Control.Edit.EmTrackerHandle.Left_Top:
			point.X = oldRight - size.Width;
			point.Y = oldBottom - size.Height;
			rect.X = point.X;
			rect.Y = point.Y;
			if( rect.Left > rect.Right )
			{
				if( rect.Top > rect.Bottom ) handle = Control.Edit.EmTrackerHandle.Right_Bottom;
				else					     handle = Control.Edit.EmTrackerHandle.Right_Top;
			}
			else 
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Left_Bottom;
			break;
		// This case and the later ones compute from the rectangle that has already been resized,
		// not from oldRight or oldBottom. For the top and left handles, rect.X and rect.Y
		// therefore come out equal to their earlier values.
		case Control.Edit.EmTrackerHandle.Center_Top:
			point.X = rect.Right - size.Width;
			point.Y = rect.Bottom - size.Height;
			rect.X = point.X;
			rect.Y = point.Y;
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Center_Bottom;
			break;
		case Control.Edit.EmTrackerHandle.Right_Top:
			point.X = rect.Left + size.Width;
			point.Y = rect.Bottom - size.Height;
			rect.Y = point.Y;
			if( rect.Left > rect.Right )
			{
				if( rect.Top > rect.Bottom ) handle = Control.Edit.EmTrackerHandle.Left_Bottom;
				else					     handle = Control.Edit.EmTrackerHandle.Left_Top;
			}
			else 
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Right_Bottom;
			break;
		case Control.Edit.EmTrackerHandle.Right_Center:
			point.X = rect.Left + size.Width;
			point.Y = rect.Top + size.Height;
			if( rect.Left > rect.Right )	 handle = Control.Edit.EmTrackerHandle.Left_Center;
			break;
		case Control.Edit.EmTrackerHandle.Right_Bottom:
			point.X = rect.Left + size.Width;
			point.Y = rect.Top + size.Height;
			if( rect.Left > rect.Right )
			{
				if( rect.Top > rect.Bottom ) handle = Control.Edit.EmTrackerHandle.Left_Top;
				else					     handle = Control.Edit.EmTrackerHandle.Left_Bottom;
			}
			else 
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Right_Top;
			break;
		case Control.Edit.EmTrackerHandle.Center_Bottom:
			point.X = rect.Left + size.Width;
			point.Y = rect.Top + size.Height;
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Center_Top;
			break;
		case Control.Edit.EmTrackerHandle.Left_Bottom:
			point.X = rect.Right - size.Width;
			point.Y = rect.Top + size.Height;
			if( rect.Left > rect.Right )
			{
				if( rect.Top > rect.Bottom ) handle = Control.Edit.EmTrackerHandle.Right_Top;
				else					     handle = Control.Edit.EmTrackerHandle.Right_Bottom;
			}
			else 
			if( rect.Top > rect.Bottom )	 handle = Control.Edit.EmTrackerHandle.Left_Top;
			break;
		case Control.Edit.EmTrackerHandle.Left_Center:
			point.X = rect.Right - size.Width;
			point.Y = rect.Bottom - size.Height;
			rect.X = point.X;
			rect.Y = point.Y;
			if( rect.Left > rect.Right )	 handle = Control.Edit.EmTrackerHandle.Right_Center;
			break;
		}

		// The result can have a negative width or height. The updated handle tells the caller
		// which handle the drag now belongs to.
		return rect;
	}

//---------------------------------------------------------------------------

#region プロパティ定義系の関数
		//--------------------------------------------------------------------
	/// <summary>
	/// プロパティ値の変更
	/// </summary>
	/// <param name="before">変更前の値を記録するリスト</param>
	/// <param name="prono">プロパティＩＤ</param>
	/// <param name="newValue">変更後の値</param>
		//--------------------------------------------------------------------
	public override bool ChangeProperty(ref Change.ChangeList before, 
		Change.EmPropertyId propertyId,
		object data)
	{
		int	ival;

		System.Drawing.Size size;
		System.Drawing.Rectangle	rect;
		System.Drawing.Point		point;

		System.Drawing.Rectangle	rectOld;
		System.Drawing.Point		pointOld;

		switch (propertyId)
		{
		// File names can only be changed on image fields and OLE objects; plain images get false.
		case Alvovia.CxCommon.Change.EmPropertyId.ImageFileName:
			if( ObjectType != EmObjectType.ImageField && ObjectType != EmObjectType.Ole )
				return false;

			// The old name is kept so that a real change can be told apart from setting the same
			// value again.
			string	fileOld = fileName;
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref fileName, data);

			// Of the types allowed past the first check, only an OLE object with a new name gets
			// here.
			if( ObjectType != EmObjectType.ImageField && fileOld != fileName )
			{
				ClearImageData(); // Bitmapフィールドが今出経ていない場合あり？？
				// The new file is measured without being cached. An unreadable file measures 0x0,
				// which GetKeepRatioRect turns into 1x1.
				size = GetImageSize( fileName );
				// The picture size is set through ChangeProperty itself, so each change is also
				// passed the before list.
				ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ImageImageWidth,	(long)(size.Width) );
				ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ImageImageHeight,	(long)(size.Height) );

				// With keep-ratio on, the box is shrunk to fit the new picture's ratio, holding
				// the bottom-right corner of the current rectangle as the drag point. The new
				// width and height go through the base class's property handling.
				if( keepRatio )
				{
					rect = GetRectangle();
					point = new Point( rect.Right, rect.Bottom );
					rect = GetKeepRatioRect( rect, point, size, false );
					ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ObjectWidth,	(long)(rect.Width) );
					ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ObjectHeight,	(long)(rect.Height) );
				}
			}
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageIsField:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref isField, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageEmbed:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref embed, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageType:
			// The enum is copied to an int so that it can be passed by ref, and is cast back
			// afterwards.
			ival = (int)imageType;
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref ival, data);
			imageType = (EmImageType)ival;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageWidth:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref imageWidth, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageHeight:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref imageHeight, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageKeepRatio:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref keepRatio, data);
			// Only plain images are refitted when keep-ratio is set. Turning it off, or setting it
			// on image fields and OLE objects, only stores the flag.
			if( ObjectType == EmObjectType.Image && keepRatio )
			{
				rectOld = GetRectangle();
				pointOld = new Point( rectOld.Right, rectOld.Bottom );
				// The stored image size is the ratio base, and maxAttach false keeps the new box
				// inside the old one.
				rectOld = GetKeepRatioRect( rectOld, pointOld, new Size( (int)imageWidth, (int)imageHeight ), false );
				ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ObjectWidth,	(long)(rectOld.Width) );
				ChangeProperty( ref before, Alvovia.CxCommon.Change.EmPropertyId.ObjectHeight,	(long)(rectOld.Height) );
			}
			return true;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageDataSize:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref dataSize, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageTempFile:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref tempFile, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageDocumentFlag:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref documentFlag, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageAbjust:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref imageAbjust, data);
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageDpi:
			Alvovia.CxCommon.Change.ChangeData.ChangeSub( ref before, propertyId, ref imageDpi, data);
			break;
		// Fill, background, pattern and transparency do not apply to pictures, so they are refused
		// here and never reach the base class.
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillColor:
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicBackColor:
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillPattern:
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicTransparent:
			return false;

		default:
			// Any id not named here is handled by the base class, along with its result.
			return base.ChangeProperty(ref before, propertyId, data);
		}

		return true;
	}//end of ChangeProperty

		//--------------------------------------------------------------------
	/// <summary>
	/// プロパティ値の取得
	/// </summary>
	/// <param name="prono">プロパティＩＤ</param>
		//--------------------------------------------------------------------
	public override bool GetProperty(Change.EmPropertyId propertyId, ref object data)
	{
		// Each image property is boxed into data, and true means the id was handled.
		switch (propertyId)
		{
		// 文字
		case Alvovia.CxCommon.Change.EmPropertyId.ImageFileName:
			data = fileName;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageIsField:
			data = isField;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageEmbed:
			data = embed;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageType:
			data = imageType;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageWidth:
			data = imageWidth;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageHeight:
			data = imageHeight;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageKeepRatio:
			data = keepRatio;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageDataSize:
			data = dataSize;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageTempFile:
			data = tempFile;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageDocumentFlag:
			data = documentFlag;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageAbjust:
			data = imageAbjust;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.ImageImageDpi:
			data = imageDpi;
			break;
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillColor:
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicBackColor:
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillPattern:
		// Graphic fill properties report false, matching ChangeProperty.
		case Alvovia.CxCommon.Change.EmPropertyId.GraphicTransparent:
			return false;

		// ImageDummyData can be read here. In ChangeProperty it has no case of its own and goes to
		// the base class.
		case Alvovia.CxCommon.Change.EmPropertyId.ImageDummyData:
			data = dummyData;
			break;
			
		default:
			return base.GetProperty(propertyId, ref data);
		}
		return true;

	}//end of GetProperty
#endregion

		//--------------------------------------------------------------------
	/// <summary>
	/// コピー
	/// </summary>
		//--------------------------------------------------------------------
	public override void Copy(CxBaseClass obj)
	{
		// The cast throws when obj is not a CxImage.
		CxImage c = (CxImage)obj;

		// 文字列
		fileName			= c.fileName;
		isField				= c.isField;
		embed				= c.embed;
		imageType			= c.imageType;
		imageWidth			= c.imageWidth;
		imageHeight			= c.imageHeight;
		keepRatio			= c.keepRatio;
		dataSize			= c.dataSize;
		tempFile			= c.tempFile;
		documentFlag		= c.documentFlag;
		imageAbjust			= c.imageAbjust;
		// All fields are copied across except the cached picture, which is cleared so that this
		// object loads its own picture through GetImageData.
		imageDpi			= c.imageDpi;

		//画像データは毎回成形する
		ClearImageData();
		dummyData			= c.dummyData;
	
		// The base fields are copied last, after this class's fields.
		base.Copy(obj); 
	}

		//--------------------------------------------------------------------
	/// <summary>
	/// クローン
	/// </summary>
		//--------------------------------------------------------------------
	public override CxBaseClass Clone()
	{
		// The new object's constructor sets the type first, then Copy overwrites the fields from
		// this object.
		CxImage newInstance = new CxImage();
		newInstance.Copy(this);
		return newInstance;
	}//endof Clone

	public void SetKeepRatioRectangle( System.Drawing.Rectangle rect )
	{
		// The rectangle's own bottom-right corner is the drag point, so the box only shrinks to
		// the image's ratio; its top-left position is kept.
		Point pointOld = new Point( rect.Right, rect.Bottom );
		rect = GetKeepRatioRect( rect, pointOld, new Size( (int)imageWidth, (int)imageHeight ), false );
		SetRectangle( rect );
	}
	}//end of class CxImage
#endregion
#region CxImageField クラス
		//--------------------------------------------------------------------
	/// <summary>
	/// 画像フィールドクラス
	/// </summary>
		//--------------------------------------------------------------------
	public class CxImageField : CxImage
	{
		//--------------------------------------------------------------------
		/// <summary>
		/// 初期
		/// </summary>
		//--------------------------------------------------------------------
		public CxImageField()
		{
			// Replaces the Image type that the base constructor set.
			objectType	= EmObjectType.ImageField;
		}

		//--------------------------------------------------------------------
		/// <summary>
		/// コピー
		/// </summary>
		//--------------------------------------------------------------------
		public override void Copy(CxBaseClass obj)
		{
			// Only checks that obj is a CxImageField, and throws when it is not; all copying is
			// done by CxImage.Copy.
			CxImageField c = (CxImageField)obj;

			base.Copy(obj); 
		}

		//--------------------------------------------------------------------
		/// <summary>
		/// クローン
		/// </summary>
		//--------------------------------------------------------------------
		public override CxBaseClass Clone()
		{
			CxImageField newInstance = new CxImageField();
			newInstance.Copy(this);
			return newInstance;
		}
	}//end of class CxImageField
#endregion
#region COleクラス
		//--------------------------------------------------------------------
	/// <summary>
	/// OLEオブジェクトクラス
	/// </summary>
		//--------------------------------------------------------------------
	public class CxOle : CxImageField
	{
		//--------------------------------------------------------------------
		/// <summary>
		/// 初期
		/// </summary>
		//--------------------------------------------------------------------
		public CxOle()
		{
			// Replaces ImageField, which the two base constructors set in turn.
			objectType	= EmObjectType.Ole;
		}

		//--------------------------------------------------------------------
		/// <summary>
		/// コピー
		/// </summary>
		//--------------------------------------------------------------------
		public override void Copy(CxBaseClass obj)
		{
			base.Copy(obj);
		}

		//--------------------------------------------------------------------
		/// <summary>
		/// クローン
		/// </summary>
		//--------------------------------------------------------------------
		public override CxBaseClass Clone()
		{
			// Cloning through CxOle's own constructor keeps the Ole type on the copy.
			CxOle newInstance = new CxOle();
			newInstance.Copy(this);
			return newInstance;
		}
	}//end of class COle
#endregion
#region マージ情報

public class CxJoin
{
	public CxJoin()
	{
		// The four counts and positions start at -1, and the cell reference starts at null.
		columns	= -1;
		rows	= -1;
		column	= -1;
		row		= -1;
		cxCell		= null;
	}

	// Propoty ------------------------------------------------
	public short Columns
	{
		get { return columns ; }
		set { columns = value ; }
	}
	short columns;
	public short Rows
	{
		get	{ return rows ; }
		set	{ rows = value ; }
	}
	short rows;
	public short Column
	{
		get	{ return column ; }
		set	{ column = value ; }
	}
	short column;
	public short Row
	{
		get	{ return row ; }
		set	{ row = value ; }
	}
	short row;
	public CxData CxCell
	{
		get	{ return cxCell ; }
		set	{ cxCell = value ; }
	}
	CxData cxCell;
}//end of class CxJoin
#endregion
}//end of namespace
