/*
 * Writes the report model as XML through a caller-supplied XmlTextWriter: document and printer
 * headers, page and form metadata, fonts, layers, drawing objects and an extra character list.
 * Object writers build on each other along the object hierarchy: for example WriteLabelField calls
 * WriteLabel, which calls WriteText, then WriteBox, WriteGraphic and WriteObject, and each level
 * adds its own elements after those of the level below. The formFlg field picks between two
 * layouts. When it is true, each level opens its own element through StartObjTag and closes it, so
 * the output nests. When it is false, all elements are written flat into whatever element the
 * caller has open. Colour values go through the shared WriteCommon helper, which also receives
 * error reports.
 */
using System;
using System.Windows.Forms;
using System.Xml;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;

namespace Alvovia.CxCommon.CoReportsFile.XML.Writer
{
	/// <summary>
	/// XML•”•i—p‚Ì••¬ƒNƒ‰ƒX:WriteProperty
	/// </summary>	
	internal class WriteProperty 
	{
		#region XMLƒoپ[ƒWƒ‡ƒ“
		/// <summary>
		/// •—ٌƒIƒuƒWƒFƒNƒg‚جƒ^ƒO‚جٹg’£ƒoپ[ƒWƒ‡ƒ“
		/// </summary>
		private const string TAG_OBJECT_VERSION		= "2";
		#endregion

		/// <summary>
		/// Shared helper, set once by the constructor; it supplies ConvColorToString for every
		/// colour element and the XmlCom used to report errors.
		/// </summary>
		private WriteCommon writeCom	= null;
		/// <summary>
		/// Selects the nested layout (true) or the flat layout (false); every object writer reads
		/// it before opening and again before closing its element.
		/// </summary>
		private bool formFlg				= false;
		/// <summary>
		/// Gates the geometric fields in WriteObject; init and WriteList both reset it to false.
		/// </summary>
		private bool listFlg				= false;

		#region ƒRƒ“ƒXƒgƒ‰ƒNƒ^
		/// <summary>
		/// Only the reference is stored, so later changes made by others to that WriteCommon
		/// instance are seen here; there is no null check.
		/// </summary>
		public WriteProperty(ref WriteCommon common,bool bForm)
		{
			writeCom = common;
			formFlg = bForm;
			init();
		}

		/// <summary>
		/// Puts the per-writer state into its starting value; the constructor calls it after
		/// storing the helper and layout flag.
		/// </summary>
		private void init()
		{
			listFlg = false;
		}

		#endregion

		#region ƒvƒچƒpƒeƒB

		/// <summary>
		/// Exposes the same WriteCommon instance the constructor received.
		/// </summary>
		public WriteCommon XmlCom
		{
			get
			{
				return writeCom;
			}
		}

		/// <summary>
		/// Keep this unchanged while a Write call is running, because each method tests it
		/// separately before writing its start tag and before writing its end tag.
		/// </summary>
		public bool FormFlg
		{
			get
			{
				return formFlg;
			}
			set
			{
				formFlg = value;
			}
		}
		#endregion

		#region XMLہ@–…—ٌگ¬ƒپƒ“ƒoپ[ٹض”


		#region ŒschƒI?ƒuƒWƒFƒNƒg‚ج•”•i
		/// <summary>
		/// ƒhƒLƒ…ƒپƒ“ƒgƒwƒbƒ_•”•i‚ج•›ڈ‘ƒٹپ[
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="docName">ƒhƒLƒ…ƒپƒ“ƒg‚ج–¼‘O</param>
		public void WriteDocumentHeader( ref XmlTextWriter writer,string docName)
		{
			// Stamps the header with the current local time, which the overload below converts to
			// UTC.
			WriteDocumentHeader( ref writer, docName, System.DateTime.Now);
		}
		public void WriteDocumentHeader( ref XmlTextWriter writer,string docName, DateTime createTime)
		{
			writer.WriteElementString( "Name", docName );

			// DateTime.MinValue, which is also default(DateTime), counts as "no time given" and is
			// replaced by the current time.
			if( createTime==System.DateTime.MinValue )
			{
				createTime=System.DateTime.Now;
			}
			// The time is converted to UTC before formatting, and the fraction is the literal text
			// ".000", so milliseconds are never kept; the ':' in a custom format follows the
			// current culture's time separator.
			string strTime = createTime.ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss.000");
			writer.WriteElementString( "CreateTime", strTime );
		}

		/// <summary>
		/// ƒvƒŠƒ“ƒ^[ƒwƒbƒ_‚ج•¶ڈ‘‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		public void WritePrinterHeader( ref XmlTextWriter writer,CxPrinter printer)
		{
			// Enum-typed settings are written as their integer values, and the other values use
			// their default ToString form.
			writer.WriteElementString( "PrinterName", printer.Name );
			// DeviceName is filled from the same Name property as PrinterName.
			writer.WriteElementString( "DeviceName", printer.Name );
			writer.WriteElementString( "Orientation", ((int)printer.Orientation).ToString() );
			writer.WriteElementString( "PaperSize", ((int)printer.PaperSize).ToString() );
			writer.WriteElementString( "PaperLength", printer.PaperLength.ToString() );
			writer.WriteElementString( "PaperWidth", printer.PaperWidth.ToString() );
			writer.WriteElementString( "PrintScale", printer.PrintScale.ToString() );
			writer.WriteElementString( "Copies", printer.Copies.ToString() );
			writer.WriteElementString( "PrintQuality", printer.PrintQuality.ToString() );			//PrintQuality
			writer.WriteElementString( "Color", ((int)printer.ColorMode).ToString() );
			writer.WriteElementString( "Duplex", ((int)printer.Duplex).ToString() );
			// XResolution is a fixed "0", while YResolution comes from the printer.
			writer.WriteElementString( "XResolution", "0" );
			writer.WriteElementString( "YResolution", printer.YResolution.ToString() );
			writer.WriteElementString( "Collate", ((int)printer.Collate).ToString() );
			writer.WriteElementString( "PaperName", printer.PaperName );
			writer.WriteElementString( "DefaultSource", printer.DefaultSource.ToString() );
			// ChangeFlag and DirectPrint are written as constants whatever the printer's settings
			// are.
			writer.WriteElementString( "ChangeFlag", "15" );
			writer.WriteElementString( "DirectPrint", "false");
		}
		#endregion	

		#region ŒschƒCƒ“ƒtƒHƒپپ[ƒVƒ‡ƒ“•”•i
		/// <summary>
		/// گ}”حپEƒwƒbƒ_[ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="objHeader"></param>
		public void WriteImformation( ref XmlTextWriter  writer, CxHeader header,CxPage page)
		{
			// Merges header metadata with one page's geometry: name and authoring data come from
			// the header, while number, size, orientation and margins come from the page.
			writer.WriteElementString( "Name", header.Name );
			writer.WriteElementString( "FormNo", page.Index.ToString() );
			writer.WriteElementString( "FormSizeX", page.PaperWidth.ToString() );							//•‚
			writer.WriteElementString( "FormSizeY", page.PaperLength.ToString() );							//چ‚‚³
			writer.WriteElementString( "Orientation", ((int)page.Orientation).ToString() );
			writer.WriteElementString( "MarginLeft", page.LeftMargin.ToString() );						//چ¶”حˆَ	
			writer.WriteElementString( "MarginTop", page.TopMargin.ToString() );							//ڈمپ@
			writer.WriteElementString( "MarginRight", page.RightMargin.ToString() );						//‰E	
			writer.WriteElementString( "MarginBottom", page.BottomMargin.ToString() );						//‰؛
			writer.WriteElementString( "Kinsoku", header.Kinsoku );
			writer.WriteElementString( "Author", header.Creater );
			writer.WriteElementString( "Contents", header.Contents );										//“à—e
			writer.WriteElementString( "CreateTime", header.CreateTime );									//چىگ¬“ْژ‍
			writer.WriteElementString( "UpdateTime", header.UpdateTime );
			// UpdateRevision is converted with ToString; the other header text values are written
			// as stored.
			writer.WriteElementString( "UpdateRevision",   header.UpdateRevision.ToString() );								//چXگVƒٹƒrƒWƒ‡ƒ“	
			writer.WriteElementString( "FormVersion", header.EditorVersion );									//گ}”حƒoپ[ƒWƒ‡ƒ“	
			writer.WriteElementString( "PaperUnit", ((int)header.Unit).ToString() );							// ژ†ٹش	
			// PaperUnit and ObjectUnit are both taken from header.Unit, so the two elements always
			// hold the same number.
			writer.WriteElementString( "ObjectUnit", ((int)header.Unit).ToString() );						
			writer.WriteElementString( "Flag", ((int)header.ProductFlags).ToString() );
		}

		/// <summary>
		/// ƒtƒHƒ“ƒgƒIƒuƒWƒFƒNƒg‚إژg—p‚·‚éƒtƒHƒ“ƒg‚ج•¶ژڑگ”‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="objFonts"></param>
		public void WriteFont( ref XmlTextWriter writer, CxFont font)
		{
			// Writes one font entry, with CharacterSet and FontType as integers; the caller must
			// open and close any element that encloses it.
			writer.WriteElementString( "FontNo", font.FontNo.ToString() ); 
			writer.WriteElementString( "FontName",font.Name);
			writer.WriteElementString( "ExternFont",font.ExternFont.ToString()); 
			writer.WriteElementString( "CharacterSet",((int)font.CharSet).ToString()); 
			writer.WriteElementString( "PitchAndFamily",font.PitchAndFamily.ToString()); 
			writer.WriteElementString( "FontType", ((int)font.FontType).ToString());
		}
		/// <summary>
		/// ƒŒƒCƒ„پ[ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="objLayers"></param>
		public void WriteLayer( ref XmlTextWriter writer, CxLayer layer)
		{
			// Writes one layer's settings with no enclosing element of its own; modes become
			// integers and colours go through ConvColorToString.
			writer.WriteElementString( "LayerNo", layer.Index.ToString() );
			writer.WriteElementString( "VisibleAtDesign", layer.VisibleAtDesign.ToString() );
			writer.WriteElementString( "VisibleAtPrint", layer.VisibleAtPrint.ToString() );
			writer.WriteElementString( "TransparentAtDesign", layer.TransparentAtDesign.ToString() );
			writer.WriteElementString( "TransparentAtPrint", layer.TransparentAtPrint.ToString() );
			// GridUnit is a fixed "7", not read from the layer.
			writer.WriteElementString( "GridUnit", "7" );
			writer.WriteElementString( "GridCPI", layer.GridCpi.ToString() );
			writer.WriteElementString( "GridLPI", layer.GridLpi.ToString() );
			writer.WriteElementString( "PrintDpiX", layer.PrintDpiX.ToString() );
			writer.WriteElementString( "PrintDpiY", layer.PrintDpiY.ToString() );
			writer.WriteElementString( "LayerMode", ((int)layer.LayerMode).ToString());
			writer.WriteElementString( "BackColor", writeCom.ConvColorToString(layer.BackColor) );
			writer.WriteElementString( "GridColor", writeCom.ConvColorToString(layer.GridColor) );
			writer.WriteElementString( "GridType", ((int)layer.GridMode).ToString() );
			writer.WriteElementString( "GridAttach", ((int)layer.GridAttach).ToString() );
		}
		#endregion	

		#region ŒschƒIƒuƒWƒFƒNƒgƒŒƒxƒ‹‚جڈî•ٌ‚ً’ا‰ء‚·‚é


		#region چى‰FJانœQŒجƒIƒuƒWƒFƒNƒg
		/// <summary>
		/// ‰~ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="arc"></param>
		public void WriteArc( ref XmlTextWriter writer, CxArc obj)
		{
			// In the nested layout the Arc element contains a Circle element, which holds Graphic
			// and then Object, followed by the arc-only values.
			if( formFlg ) StartObjTag( ref writer, "Arc", obj );

			WriteCircle( ref writer, obj );
			writer.WriteElementString( "ArcType", ((int)obj.ArcType).ToString() );
			// If the angles are fractional, the int cast truncates toward zero, so 45.9 is written
			// as 45 and -10.5 as -10.
			writer.WriteElementString( "StartAngle", ((int)(obj.StartAngle)).ToString() );
			writer.WriteElementString( "EndAngle", ((int)(obj.EndAngle)).ToString() );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// خ،چݺ‚®گüƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="bc"></param>
		public void WriteBar( ref XmlTextWriter writer, CxBar obj )
		{			
			// Has no element of its own; WriteBarcode and WriteQr open the enclosing one. The
			// Object block comes first, then the bar fields.
			WriteObject( ref writer, obj );
			// Only ArgumentNullException is caught, for example from Convert.ToBase64String when
			// InputData is null. The error goes to XmlError, the remaining bar elements are
			// skipped, and the caller goes on writing its own elements.
			try
			{
				// A true IsField becomes "1" and a false one becomes "0".
				writer.WriteElementString( "FieldFlag", Convert.ToInt32(obj.IsField).ToString() );
				writer.WriteElementString( "FillColor", writeCom.ConvColorToString( obj.BarcodeColor) );
				// With data present, a Text element wraps an inner Text element holding Base64 and
				// carries a Length attribute with InputDataLength. The whole InputData array is
				// encoded, so the Base64 length follows the array size, not that attribute.
				if( obj.InputDataLength > 0 )
				{
					//“ü—ح’l
					writer.WriteStartElement("Text");
					writer.WriteAttributeString("Length",obj.InputDataLength.ToString());
					string strData = Convert.ToBase64String(obj.InputData);
					writer.WriteElementString( "Text",strData);
					writer.WriteEndElement();
				}
				else
				{
					// An empty Text element is written even when there is no data.
					writer.WriteElementString( "Text", "");
				}
				writer.WriteElementString( "DataType", ((int)obj.InputDataType).ToString() );
				writer.WriteElementString( "AdjustType", ((int)obj.AdjustType).ToString() );
			}
			catch( System.ArgumentNullException)
			{
				writeCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
			}			
		}

		/// <summary>
		/// ƒoپ[ƒR پ[ƒhƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="barcode"></param>
		public void WriteBarcode( ref XmlTextWriter writer, CxBarcode obj)
		{
			// Nested layout: Barcode, then the Object block from WriteBar, then the barcode values
			// and the field block.
			if( formFlg ) StartObjTag( ref writer, "Barcode", obj );

			WriteBar( ref writer, obj );
			writer.WriteElementString( "BarcodeType", ((int)obj.BarcodeType).ToString() );
			// CheckDigit becomes "1" or "0".
			writer.WriteElementString( "CheckDigit", Convert.ToInt32( obj.CheckDigit).ToString() );
			writer.WriteElementString( "BarWidth", obj.BarWidth.ToString() );
			writer.WriteElementString( "BarAdjust", obj.BarAdjust.ToString() );
			writer.WriteElementString( "SupposeLength", obj.Length.ToString() );
			// BarSizeCount is written first, then one BarSize per index. For example, AdjustCount
			// 3 gives Index 0, 1 and 2. AdjustData must hold at least AdjustCount entries.
			writer.WriteElementString( "BarSizeCount", obj.AdjustCount.ToString() );
			int i;
			for(i=0;i<obj.AdjustCount;i++)
			{
				writer.WriteStartElement("BarSize");
				writer.WriteAttributeString("Index",i.ToString());
				writer.WriteString(obj.AdjustData[i].ToString());
				writer.WriteEndElement();
			}
			// DummyData is always written as an empty element.
			writer.WriteElementString( "DummyData", "" );
			// StdSize is turned into text and parsed again by Convert.ToBoolean, which accepts
			// only "True" or "False" (case and surrounding spaces ignored) and throws
			// FormatException otherwise; the result is written as 1 or 0.
			writer.WriteElementString( "StandardSize", Convert.ToInt32( Convert.ToBoolean(obj.StdSize.ToString()) ).ToString() );
			// FieldNo and URL are written last, inside the Barcode element in the nested layout.
			WriteField( ref writer, obj );
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// گذٹغˆمƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="bar"></param>
		public void WriteBorder( ref XmlTextWriter writer, CxBorder border )
		{
			// Has no element of its own, even in the nested layout; the three line values go into
			// whatever element the caller has open.
			writer.WriteElementString( "LineStyle", ((int)border.LineStyle).ToString() );
			writer.WriteElementString( "LineWidth", border.LineWidth.ToString() );
			writer.WriteElementString( "LineColor", writeCom.ConvColorToString(border.LineColor) );
		}

		/// <summary>
		/// کaƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="box"></param>
		public void WriteBox( ref XmlTextWriter writer, CxBox obj )
		{
			// Has no element of its own: the Graphic content is followed directly by the border
			// values.
			WriteGraphic( ref writer, obj );
			WriteBorder( ref writer, obj.Border );
		}

		/// <summary>
		/// •~‰ٌƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="arc"></param>
		public void WriteCircle( ref XmlTextWriter writer, CxCircle obj )
		{
			// Nested layout: Circle wraps Graphic, then border and radii; WriteArc reuses all of
			// this for its arc data.
			if( formFlg ) StartObjTag( ref writer, "Circle", obj );

			// circle is the same instance as obj, not a copy. These two assignments overwrite the
			// object's own StartX/StartY with the centre. The Object block then records the centre
			// as the start, and the original values are put back afterwards.
			CxCircle circle = obj;
			var orgStartX = obj.StartX;
			var orgStartY = obj.StartY;
			circle.StartX = obj.CenterX;
			circle.StartY = obj.CenterY;
			WriteGraphic( ref writer, circle );
			circle.StartX = orgStartX;
			circle.StartY = orgStartY;

			// Comes after the start coordinates are put back, so only the Object block sees the
			// centre values.
			WriteBorder( ref writer, obj.Border );
			// RadiusX and RadiusY are taken from HankeiX and HankeiY as they stand.
			writer.WriteElementString( "RadiusX", obj.HankeiX.ToString() );
			writer.WriteElementString( "RadiusY", obj.HankeiY.ToString() );			
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ƒfپ[ƒ^پ[ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="data"></param>
		public void WriteData( ref XmlTextWriter writer, CxData obj, bool listFlg )
		{
			// Chain: Data, then Text, Box, Graphic and Object, then the formatting strings, then
			// FieldNo and URL.
			if( formFlg ) StartObjTag( ref writer, "Data", obj );
			
			WriteText( ref writer, obj );
			writer.WriteElementString( "Format", obj.Format );
			writer.WriteElementString( "ReplaceCharacter", obj.Replace );
			writer.WriteElementString( "BeforeString", obj.BeforeString );
			writer.WriteElementString( "AfterString", obj.AfterString );
			// CommaFlag is written with its default ToString form.
			writer.WriteElementString( "Comma", obj.CommaFlag.ToString() );
			WriteField( ref writer, obj );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ƒtƒBپ[ƒ‹ƒhƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="data"></param>
		public void WriteField( ref XmlTextWriter writer, CxObject obj )
		{
			// Has no element of its own, so these two elements land in the caller's current
			// element after its other content. Url must not be null, because ToString is called on
			// it.
			writer.WriteElementString( "FieldNo", obj.FieldNo.ToString() );
			writer.WriteElementString( "URL", obj.Url.ToString() );
		}

		/// <summary>
		/// ƒOƒ‰ƒtƒBƒbƒNƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="data"></param>
		public void WriteGraphic( ref XmlTextWriter writer, CxGraphic obj )
		{
			// Every shape writer that goes through WriteGraphic gets its Object block first, then
			// the fill and frame values.
			if( formFlg ) StartObjTag( ref writer, "Graphic", obj );

			WriteObject( ref writer, obj );
			writer.WriteElementString( "FillPattern", ((int)obj.FillPattern).ToString() );
			writer.WriteElementString( "FillColor", writeCom.ConvColorToString(obj.FillColor) );
			writer.WriteElementString( "BackColor", writeCom.ConvColorToString(obj.BackColor) );
			// Any non-zero Transparent value counts as transparent: 0 gives "False" and 1 or 2
			// give "True".
			bool bTransparent = true;
			if( obj.Transparent==0 )
			{
				bTransparent = false;
			}
			// bool.ToString writes "True" or "False" with a capital first letter, as do the other
			// bool fields in this class.
			writer.WriteElementString( "Transparent", bTransparent.ToString() );
			writer.WriteElementString( "Frame", obj.Frame.ToString() );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// گ}ٹpƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="img"></param>
		public void WriteImage( ref XmlTextWriter writer, CxImage obj )
		{
			// Nested layout: Image, then Graphic with its Object block, then the border values,
			// then the image values.
			if( formFlg ) StartObjTag( ref writer, "Image", obj );

			WriteBox( ref writer, obj );
			try
			{
				writer.WriteElementString( "DocumentFlag", obj.DocumentFlag.ToString() );
				writer.WriteElementString( "FileName", obj.FileName );
				writer.WriteElementString( "Embed", obj.Embed.ToString() );
				writer.WriteElementString( "BitmapWidth", obj.ImageWidth.ToString() );
				writer.WriteElementString( "BitmapHeight", obj.ImageHeight.ToString() );
				writer.WriteElementString( "KeepRatio", obj.KeepRatio.ToString() );
				writer.WriteElementString( "BitmapType", ((int)(obj.ImageType)).ToString() );
				writer.WriteElementString( "DataSize", obj.DataSize.ToString() );
				// File bytes are read only for an embedded image with a positive DataSize. They
				// come from the start of TempFile, which must exist and be readable. A null path
				// raises ArgumentNullException, which the catch below handles, while other I/O
				// exceptions reach the caller.
				if (obj.Embed && obj.DataSize > 0 )
				{
					System.IO.FileStream fs = new System.IO.FileStream( obj.TempFile, System.IO.FileMode.Open, System.IO.FileAccess.Read );
					// DataSize is cast to int, so it must fit in the int range.
					byte[] bData = new byte[obj.DataSize];
					fs.Read( bData, 0, ((int)(obj.DataSize)) );
					fs.Close();
		
					// Base64 turns every 3 bytes into 4 characters, so 300 bytes become 400
					// characters.
					string strData = Convert.ToBase64String(bData);
					writer.WriteElementString( "Image", strData );
				}
				else
				{
					// The Image element is written in both branches, empty when nothing is
					// embedded.
					writer.WriteElementString( "Image", "" );
				}
			}
			catch( System.ArgumentNullException)
			{
				// Reports the error and leaves the method at once.
				writeCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
				return;
			}
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// گ}ٹpƒtƒBپ[ƒ‹ƒhƒIƒuƒWƒFƒNƒg
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="objImgF"></param>
		public void WriteImageField( ref XmlTextWriter writer, CxImageField obj )
		{
			// Image content first, then FieldNo and URL, all inside ImageField in the nested
			// layout.
			if( formFlg ) StartObjTag( ref writer, "ImageField", obj );
			WriteImage( ref writer, obj );
			WriteField( ref writer, obj );
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ُوƒXƒ‹ƒxƒ‹ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="label"></param>
		public void WriteLabel( ref XmlTextWriter writer, CxLabel obj )
		{
			// A label adds nothing to the text block; only the wrapping Label element differs.
			if( formFlg ) StartObjTag( ref writer, "Label", obj );

			WriteText( ref writer, obj );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// •¶ژڑƒtƒBپ[ƒ‹ƒhƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="label"></param>
		public void WriteLabelField( ref XmlTextWriter writer, CxLabelField obj )
		{
			// Label content followed by FieldNo and URL.
			if( formFlg ) StartObjTag( ref writer, "LabelField", obj );

			WriteLabel( ref writer, obj );
			WriteField( ref writer, obj );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ƒٹƒXƒgƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="list"></param>
		public void WriteList( ref XmlTextWriter writer, CxList obj )
		{
			// The list writes its own Object block, then its Data content, which brings a further
			// Object block through WriteText, and then the grid size.
			if( formFlg ) StartObjTag( ref writer, "List", obj );
			
			WriteObject( ref writer, obj );
			WriteData( ref writer, obj, true );
			writer.WriteElementString( "Columns", obj.Columns.ToString() );
			writer.WriteElementString( "Rows", obj.Rows.ToString() );
			int i;
			System.Collections.ArrayList mArrList = new System.Collections.ArrayList();
			short j=0;
			short k=0;
			CxData cellObj;
			// Reset so that the Object block of each cell writes its geometry.
			listFlg = false;
			// Cells are visited row by row, and GetCellData takes the column first. For 2 rows and
			// 3 columns the six ListCell elements come in the order (c0,r0), (c1,r0), (c2,r0),
			// (c0,r1), (c1,r1), (c2,r1).
			for ( j=0; j < obj.Rows; j++) 
			{
				for ( k=0; k< obj.Columns; k++ ) 
				{
					cellObj = obj.GetCellData( k, j );
					writer.WriteStartElement("ListCell");
					// Each cell is wrapped in ListCell with a fixed ObjectId of "9" in both
					// layouts.
					writer.WriteAttributeString( "ObjectId", "9" );
					WriteData( ref writer, cellObj, false );
					writer.WriteEndElement();
					//ڈc“¯گ¬
					if( cellObj.MergeObj!=null)
					{
						if( mArrList.IndexOf( cellObj.MergeObj )<0)
						{
							mArrList.Add(cellObj.MergeObj);
						}
					}
				}
			}
			// The field block comes after all cells and before the merge entries.
			WriteField( ref writer, obj );
			//ڈc“¯گ¬
			for(i=0;i<mArrList.Count;i++)
			{
				// Each stored merge object is cast to CxDataField, and any other type throws
				// InvalidCastException. The entry records the start column and row and the end
				// column and row from that field.
				CxDataField fld = (CxDataField)mArrList[i];
				writer.WriteStartElement("MergeCell");
				writer.WriteElementString( "StartColumn" ,fld.Column.ToString());
				writer.WriteElementString( "StartRow" ,fld.Row.ToString());
				writer.WriteElementString( "EndColumn" ,fld.MergeColumn.ToString());
				writer.WriteElementString( "EndRow" ,fld.MergeRow.ToString());
				writer.WriteEndElement();
			}
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="obj"></param>
		public void WriteObject( ref XmlTextWriter writer, CxObject obj )
		{
			// Root of every shape chain. In the nested layout it always writes an Object element,
			// which is empty when listFlg is true.
			if( formFlg ) StartObjTag( ref writer, "Object",obj );
						
			if ( listFlg == false )
			{
				writer.WriteElementString( "SeqNo", obj.Index.ToString() );
				writer.WriteElementString( "StartX", obj.StartX.ToString() );
				writer.WriteElementString( "StartY", obj.StartY.ToString() );
				writer.WriteElementString( "Width", obj.Width.ToString() );
				writer.WriteElementString( "Height", obj.Height.ToString() );
				writer.WriteElementString( "Direction", ((int)obj.Direction).ToString() );
				writer.WriteElementString( "DrawSeq", obj.DrawSeq.ToString() );
				writer.WriteElementString( "Visible", obj.Visible.ToString() );
				// EndCap and Join are fixed at "0".
				writer.WriteElementString( "EndCap", "0" );
				writer.WriteElementString( "Join", "0" );
			}
			
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ‘½ٹpŒ`ƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="poly"></param>
		public void WritePolygon( ref XmlTextWriter writer, CxPolygon obj )
		{
			// Nested layout: Polygon, then the Graphic block, the border values, the polygon's own
			// line values and the point list.
			if( formFlg ) StartObjTag( ref writer, "Polygon", obj );

			WriteGraphic( ref writer, obj );
			WriteBorder( ref writer, obj.Border );
			// LineStyle, LineWidth and LineColor appear twice here: once from Border and once from
			// the polygon's own properties.
			writer.WriteElementString( "LineStyle", ((int)obj.LineStyle).ToString() );
			writer.WriteElementString( "LineWidth", obj.LineWidth.ToString() );
			writer.WriteElementString( "LineColor", writeCom.ConvColorToString(obj.LineColor) );
			writer.WriteElementString( "PolyType", ((int)obj.PolyType).ToString() );
			// PointList holds Count followed by one Point per entry, so PointArray needs at least
			// Count entries.
			writer.WriteStartElement("PointList");
			writer.WriteElementString( "Count", obj.Count.ToString() );
			int i;
			for( i=0; i<obj.Count; i++)
			{
				writer.WriteStartElement( "Point" );
				writer.WriteElementString( "Px", obj.PointArray[i].X.ToString() );
				writer.WriteElementString( "Py", obj.PointArray[i].Y.ToString() );
				writer.WriteEndElement();
			}
			writer.WriteEndElement();
			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// گü•ھƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="ln"></param>
		public void WriteLine( ref XmlTextWriter writer, CxPolygon obj )
		{
			// Takes a CxPolygon and reads the end point from PointArray[1], so at least two points
			// are required; index 0 is not written here.
			if( formFlg ) StartObjTag( ref writer, "Line", obj );

			WriteGraphic( ref writer, obj );
			WriteBorder( ref writer, obj.Border );
			writer.WriteElementString( "LineStyle", ((int)obj.LineStyle).ToString() );
			writer.WriteElementString( "LineWidth", obj.LineWidth.ToString() );
			writer.WriteElementString( "LineColor", writeCom.ConvColorToString(obj.LineColor) );
			writer.WriteElementString( "EndX", obj.PointArray[1].X.ToString() );
			writer.WriteElementString( "EndY", obj.PointArray[1].Y.ToString() );
			writer.WriteElementString( "StartArrowExtent", ((int)obj.StartArrowExtent).ToString() );
			writer.WriteElementString( "EndArrowExtent", ((int)obj.EndArrowExtent).ToString() );
			writer.WriteElementString( "StartArrowLength", ((int)obj.StartArrowLength).ToString() );
			writer.WriteElementString( "EndArrowLength", ((int)obj.EndArrowLength).ToString() );
			writer.WriteElementString( "StartArrowStyle", ((int)obj.StartArrowStyle).ToString() );
			writer.WriteElementString( "EndtArrowStyle", ((int)obj.EndArrowStyle).ToString() );

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// ˜RƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="box"></param>
		public void WriteRoundBox( ref XmlTextWriter writer, CxRoundBox obj )
		{
			// The wrapping element is named Box, and inside it come the Graphic block, the border
			// values and the rounding values.
			if( formFlg ) StartObjTag( ref writer, "Box", obj );

			WriteBox( ref writer, obj );
			writer.WriteElementString( "RoundSize", obj.RoundSize.ToString() );
			writer.WriteElementString( "RoundType", obj.RoundType.ToString() );			

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// •¶ژڑƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="text"></param>
		public void WriteText( ref XmlTextWriter writer, CxText obj )
		{
			if( formFlg ) StartObjTag( ref writer, "Arc", obj );

			// Chain: Graphic with Object, then the border, then the text values.
			WriteBox( ref writer, obj );
			// The angle is converted to a number, multiplied by 100 and truncated to int, so 90 is
			// written as 9000.
			int iAngle = (int)(CxText.ConvEmAngleToNumber(obj.Angle) * 100L);
			writer.WriteElementString( "Angle", iAngle.ToString() );
			writer.WriteElementString( "Alignment", ((int)obj.Alignment).ToString() );
			writer.WriteElementString( "LinePitch", obj.LinePitch.ToString() );							//LinePitch				چsƒsƒbƒ`
			// Two Font elements with Type attributes Zenkaku and Hankaku, each taking its number,
			// width, height and pitch from the matching Zen and Han properties.
			writer.WriteStartElement("Font");
			writer.WriteAttributeString("Type","Zenkaku");
			writer.WriteElementString( "No", obj.ZenFontNo.ToString() );
			writer.WriteElementString( "FontWidth", obj.ZenFontHorz.ToString() );
			writer.WriteElementString( "FontHeight", obj.ZenFontVert.ToString() );
			writer.WriteElementString( "CharacterPitch", obj.ZenFontPitch.ToString() );
			writer.WriteEndElement();
			writer.WriteStartElement("Font");
			writer.WriteAttributeString("Type","Hankaku");			
			writer.WriteElementString( "No", obj.HanFontNo.ToString() );
			writer.WriteElementString( "FontWidth", obj.HanFontHorz.ToString() );
			writer.WriteElementString( "FontHeight", obj.HanFontVert.ToString() );
			writer.WriteElementString( "CharacterPitch", obj.HanFontPitch.ToString() );
			writer.WriteEndElement();
			// If CharacterRatio is floating-point, Convert.ToInt32 rounds to nearest with halves
			// going to even, so 2.5 becomes 2 and 3.5 becomes 4.
			writer.WriteElementString( "CharacterRatio", Convert.ToInt32(obj.CharacterRatio).ToString() );
			writer.WriteElementString( "Bold", obj.Bold.ToString() );												//Bold					ƒXƒ^ƒCƒ‹
			writer.WriteElementString( "Italic", obj.Italic.ToString() );												//Italic				ƒXƒ^ƒCƒ‹
			writer.WriteElementString( "TextColor", writeCom.ConvColorToString(obj.TextColor) );			//TextColor				•¶ژڑگF
			writer.WriteElementString( "UnderLine", ((int)obj.UnderLine).ToString() );								//Underline				ƒXƒ^ƒCƒ‹
			writer.WriteElementString( "UnderLineColor", writeCom.ConvColorToString(obj.UnderLineColor) );		//UnderLineColor		‰؛کüگF
			writer.WriteElementString( "DeleteLine", ((int)obj.DeleteLine).ToString() );						//ƒXƒgƒٹƒbƒNƒAƒEƒgƒXƒ^ƒCƒ‹
			writer.WriteElementString( "DeleteLineColor", writeCom.ConvColorToString(obj.DeleteLineColor) );	//ƒXƒgƒٹƒbƒNƒAƒEƒgگF
			writer.WriteElementString( "MarginLeft", obj.OffsetLeft.ToString() );								//چ¶”حˆَ
			writer.WriteElementString( "MarginTop", obj.OffsetTop.ToString() );								//ڈمپ@
			writer.WriteElementString( "MarginRight", obj.OffsetRight.ToString() );								//‰E	
			writer.WriteElementString( "MarginBottom", obj.OffsetBottom.ToString() );							//‰؛
			// Text must not be null, because ToString is called on it.
			writer.WriteElementString( "Text", obj.Text.ToString() );												//Text					“ü—ح•¶ژڑ—ٌ
			writer.WriteElementString( "DefaultPitch", obj.DefaultPitch.ToString() );
			// The Invert element takes its value from the Reverse property.
			writer.WriteElementString("Invert", obj.Reverse.ToString() );
			writer.WriteElementString( "CharacterDecoration", ((int)obj.Effects).ToString() );
			writer.WriteElementString( "AlignVertical", ((int)obj.VerticalAlignment).ToString() );
			writer.WriteElementString( "ShrinkToFit", obj.ShrinkToFit.ToString() );
			writer.WriteElementString( "AutoLineFeed", obj.AutoLineFeed.ToString() );
			writer.WriteElementString( "Wordwrap", obj.Wordwrap.ToString());
			writer.WriteElementString( "Kinsoku", obj.Kinsoku.ToString());

			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// QRƒRپ ƒhƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="qr"></param>
		public void WriteQr( ref XmlTextWriter writer, CxQR obj )
		{
			// Nested layout: Qr, then the Object and bar content from WriteBar, then the QR values
			// and the child list.
			if( formFlg ) StartObjTag( ref writer, "Qr", obj );

			WriteBar( ref writer, obj );
			writer.WriteElementString( "Divide", obj.Divide.ToString() );
			writer.WriteElementString( "Model", ((int)obj.Model).ToString() );
			writer.WriteElementString( "EccLevel", ((int)obj.EccLevel).ToString() );
			writer.WriteElementString( "Mask", ((int)obj.Mask).ToString() );
			writer.WriteElementString( "QrVersion", obj.Version.ToString() );
			writer.WriteElementString( "DummyInput", obj.DummyInput.ToString() );
			writer.WriteElementString( "DummyDataType", ((int)obj.DummyDataType).ToString() );
			writer.WriteElementString( "DummyData", obj.DummyData.ToString() );
			writer.WriteElementString( "DummyLength", obj.DummyLength.ToString() );
			writer.WriteElementString( "Reserved", obj.Reserved.ToString() );
			// This reads the same flag through the FormFlg property. The nested layout writes the
			// cell and correction sizes as Width and Height attributes on two elements, while the
			// flat layout writes four separate elements.
			if( FormFlg )
			{
				writer.WriteStartElement("CellSize");
				writer.WriteAttributeString("Width",obj.CellWidth.ToString());
				writer.WriteAttributeString("Height",obj.CellHeight.ToString());
				writer.WriteEndElement();
				writer.WriteStartElement("CorrectSize");
				writer.WriteAttributeString("Width",obj.CorrectWidth.ToString());
				writer.WriteAttributeString("Height",obj.CorrectHeight.ToString());
				writer.WriteEndElement();
				
			}
			else
			{
				writer.WriteElementString( "CellWidth", obj.CellWidth.ToString() );
				writer.WriteElementString( "CellHeight", obj.CellHeight.ToString() );
				writer.WriteElementString( "CorrectWidth", obj.CorrectWidth.ToString() );
				writer.WriteElementString( "CorrectHeight", obj.CorrectHeight.ToString() );
			}
			// A fixed cell is written as 1, and a non-fixed cell as 2 rather than 0.
			int fixcell = (obj.FixedCell)?1:2;
			writer.WriteElementString( "FixedCell", fixcell.ToString() );
			writer.WriteElementString( "DummyCalcSize", obj.DummyCalcSize.ToString() );
			writer.WriteElementString( "DataDivide", ((int)obj.DataDivide).ToString() );
			writer.WriteElementString( "ParentQR", obj.ParentQR.ToString() );
			// Each ChildList entry is cast to string, and any other type throws
			// InvalidCastException; an empty list still writes an empty ChildList element.
			writer.WriteStartElement("ChildList");
			for( int i = 0; i < obj.ChildList.Count; ++i )
			{
				writer.WriteElementString( "ChildName", ((string)obj.ChildList[i]) );
			}
			writer.WriteEndElement();


			if( formFlg ) writer.WriteEndElement();
		}

		/// <summary>
		/// QRƒRپ ƒhƒtƒBپ[ƒ‹ƒhƒIƒuƒWƒFƒNƒg‚جڈî•ٌ‚ًڈ‘‚«چ‍‚ق
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="qrf"></param>
		public void WriteQrField( ref XmlTextWriter writer, CxQRField  obj )
		{
			// QR content followed by FieldNo and URL.
			if( formFlg ) StartObjTag( ref writer, "QRField", obj );

			WriteQr( ref writer, obj );
			WriteField( ref writer, obj );

			if( formFlg ) writer.WriteEndElement();
		}
		#endregion

		/// <summary>
		/// ƒIƒuƒWƒFƒNƒgƒ^ƒO‚ج’ا‰ء•”•i
		/// </summary>
		/// <param name="writer"></param>
		/// <param name="tag"></param>
		/// <param name="obj"></param>
		/// <returns></returns>
		public EmXmlError StartObjTag( ref XmlTextWriter writer, string tag, CxObject obj ) 
		{
			// An empty tag returns ErrNotTag before anything is written; a null tag throws at
			// Equals.
			if( tag.Equals("") )
			{
				return EmXmlError.ErrNotTag;
			}
			
			writer.WriteStartElement( tag );
			// Every call inside this class is guarded by formFlg, so the Name attribute is written
			// only by calls made from outside this class while the flat layout is set.
			if( !formFlg )
			{
				writer.WriteAttributeString( "Name", obj.Name );
			}
			// Every opened object element carries the same Version attribute.
			writer.WriteAttributeString( "Version", TAG_OBJECT_VERSION );

			return EmXmlError.NoError;
		}

		public void WriteExtCharList(ref XmlTextWriter writer, Alvovia.CxCommon.ExtChar.ExtCharManager extManager)
		{
			// In the nested layout nothing is written.
			if(formFlg)
			{
				//ˆَ‘¥ƒtƒ@ƒCƒ‹‚ة•ہ‘¶‚·‚éژ–‚ھ‚ب‚¢
				return;
			}
			// The manager's binary output is stored as one Base64 string in ExtCharList.
			string strExtCharList = Convert.ToBase64String(extManager.BinaryWrite());
			writer.WriteElementString("ExtCharList",strExtCharList);
		}
		#endregion

		#endregion
	}
}
