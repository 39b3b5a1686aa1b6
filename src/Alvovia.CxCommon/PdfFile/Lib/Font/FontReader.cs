/*
 * Reads metrics for one font and style from an XML resource embedded in the executing assembly and
 * exposes them as properties. FindFont resets every field with Init and then streams the XML. A
 * font element whose BaseFont and Type attributes match starts the match, and the element named
 * after the style starts reading. While reading, tagNo, which StartTagTermNo and EndTagTermNo keep
 * up to date, sends each text node to one of three parsers. Fields the XML does not supply keep
 * Init's defaults, so the properties are meaningful only after FindFont returns.
 */
using System;
using System.Xml;
using System.IO;
using System.Collections;
using System.Drawing;
using System.Drawing.Text;

namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	internal class FontReader
	{
		/// <summary>
		/// Values of tagNo for the two sections; -1 means neither section is open.
		/// </summary>
		private const int CIDSySTEMINFO	   = 0;
		private const int FONTDESCRIPTOR   = 1;
		private XmlTextReader		reader;
		private string				subtype;
		private string				registry;
		private string				ordering;
		private int					supplement;		
		private string				name;
		private int					flags;
		private string				fontBBox;
		private int					missingWidth;
		private int					stemV;
		private int					stemH;
		private int					italicAngle;
		private int					capHeight;
		private int					xHeight;
		private int					ascent;
		private int					descent;
		private int					leading;
		private int					maxWidth;
		private int					avgWidth;
		private string				panose;
		private string				dw;
		private string				w;
		private int					firstChar;
		private int					lastChar;
		public string Subtype
		{
			get
			{
				return subtype;
			}
		}

		public string Registry
		{
			get
			{
				return registry;
			}
		}

		public string Ordering
		{
			get
			{
				return ordering;
			}
		}
		public int Supplement
		{
			get
			{
				return supplement;
			}
		}

		public int Flags
		{
			get
			{
				return flags;
			}
		}

		public string FontBBox
		{
			get
			{
				return fontBBox;
			}
			set
			{
				fontBBox = value;
			}
		}

		public int MissingWidth
		{
			get
			{
				return missingWidth;
			}
			set
			{
				missingWidth = value;
			}
		}

		public int StemV
		{
			get
			{
				return stemV;
			}
			set
			{
				stemV = value;
			}
		}

		public int StemH
		{
			get
			{
				return stemH;
			}
			set
			{
				stemH = value;
			}
		}



		public int ItalicAngle
		{
			get
			{
				return italicAngle;
			}
		}

		public int CapHeight
		{
			get
			{
				return capHeight;
			}
		}

		public int XHeight
		{
			get
			{
				return xHeight;
			}
		}

		public int Ascent
		{
			get
			{
				return ascent;
			}
			set
			{
				ascent = value;
			}
		}

		public int Descent
		{
			get
			{
				
				return descent;
			}
			set
			{
				descent = value;
			}
		}

		public int Leading
		{
			get
			{
				return leading;
			}
			set
			{
				leading = value;
			}
		}

		public string Dw
		{
			get
			{
				return dw;
			}
		}

		public string W
		{
			get
			{
				return w;
			}
		}

		public int FirstChar
		{
			get
			{
				return firstChar;
			}
		}

		public int LastChar
		{
			get
			{
				return lastChar;
			}
		}

		public int MaxWidth
		{
			get
			{
				return maxWidth;
			}
			set
			{
				maxWidth = value;
			}
		}

		public int AvgWidth
		{
			get
			{
				return avgWidth;
			}
			set
			{
				avgWidth = value;
			}
		}

		public string Panose
		{
			get
			{
				return panose;
			}
		}
	
		/// <summary>
		/// Resets every field so that values from an earlier FindFont call do not leak into the
		/// next lookup; FindFont calls it first. The bounding box default formats to "[-121 -137
		/// 996 859]".
		/// </summary>
		private void Init()
		{
			subtype			= String.Empty;
			registry		= String.Empty;
			ordering		= String.Empty;
			supplement		= 0;
			name			= String.Empty;
			flags			= 35;
			missingWidth	= 0;
			stemV			= 34;
			stemH			= 34;
			italicAngle		= 0;
			capHeight		= 0;
			xHeight			= 0;
			leading			= 0;
			maxWidth		= 0;
			avgWidth		= 0;
			panose			= String.Empty;
			dw				= String.Empty;
			w				= String.Empty;
			firstChar		= 32;
			lastChar		= 127;
			firstChar		= 32;
			lastChar		= 127;
			ascent			= 861;
			descent			= 136;
			fontBBox		= string.Format("[{0} {1} {2} {3}]", -121, -137, 996, 859);

		}
		/// <summary>
		/// Section whose text is currently being parsed; Init does not reset it, only end tags of
		/// the two sections do.
		/// </summary>
		int tagNo = -1;
		System.Collections.ArrayList fontList = new System.Collections.ArrayList();

		public FontReader()
		{
			Init();
		}

		~FontReader()
		{
			fontList.Clear();
		}

		/// <summary>
		/// Returns true once the end tag of the requested style is reached after reading began.
		/// Returns false if the document ends first, and in that case the fields hold Init's
		/// defaults. An empty style is treated as "Plain". The enum's name is compared with the
		/// Type attribute.
		/// </summary>
		public bool FindFont( EmFontType fontType,string fontName,string style)
		{
			Init();
			System.Reflection.Assembly myAssembly	= System.Reflection.Assembly.GetExecutingAssembly();
			System.IO.Stream myStream				= myAssembly.GetManifestResourceStream("Alvovia.CxCommon.res.FontDescriptor.xml");
			reader									= new XmlTextReader(myStream);
			if( style == String.Empty )
			{
				style = "Plain";
			}
			// target marks that the matching font element was seen and stays true for the rest of
			// the document; read marks that the style element was entered.
			bool target = false;
			bool read	= false;
			string tag	= String.Empty;
			while ( reader.Read() )
			{
				switch ( reader.NodeType )
				{
					case XmlNodeType.Element:
						tag = reader.LocalName;
						// Runs for every element, matched or not, so tagNo always reflects the
						// innermost section entered.
						StartTagTermNo();
						if ( tag == "font" && 
							fontName == reader.GetAttribute("BaseFont") &&
							fontType.ToString() == reader.GetAttribute("Type") )
						{
							name	= fontName;
							target	= true;
						}
						// read is set only once, at the first element named after the style that
						// follows the matching font.
						if ( target == true && read == false &&
							 tag == style )
						{
							read = true;
						}
						break;
					case XmlNodeType.Text:
						// tag still holds the name of the most recent start element, which
						// identifies the field this text belongs to.
						if ( target == true )
						{
							if ( read == true )
							{
								switch ( tagNo )
								{
									case CIDSySTEMINFO:
										ReadCIDSystemInfo(tag,reader.Value);
										break;
									case FONTDESCRIPTOR:
										ReadFontDescriptor(tag,reader.Value);
										break;
									// Text outside CIDSystemInfo and FontDescriptor, such as
									// Subtype, DW and W.
									default:
										ReadOtherData(tag,reader.Value);
										break;
								}
							}
						}
						break;
					case XmlNodeType.EndElement:
						// Closing either section resets tagNo so that later text goes to
						// ReadOtherData.
						EndTagTermNo();
						if ( target == true )
						{
							if ( read == true && 
								reader.LocalName == style )
							{
								// Stops at the style's end tag so that later elements cannot
								// overwrite the values just read.
								reader.Close();
								return true; 
							}
						}
						break;
					default:
						break;
				}
			}
			reader.Close();
			return false;
		}
		
		/// <summary>
		/// Sets tagNo from the element being opened; other element names leave it unchanged, so
		/// nested elements stay in the current section.
		/// </summary>
		private void StartTagTermNo()
		{
			switch( reader.LocalName )
			{
				case "CIDSystemInfo":
					tagNo = CIDSySTEMINFO;
					break;
				case "FontDescriptor":
					tagNo = FONTDESCRIPTOR;
					break;
				default:
					break;
			}
		}

		private void EndTagTermNo()
		{
			switch( reader.LocalName )
			{
				case "CIDSystemInfo":
					tagNo = -1;
					break;
				case "FontDescriptor":
					tagNo = -1;
					break;
				default:
					break;
			}
		}
		/// <summary>
		/// Reads reader.Value directly; FindFont passes that same value, so the result is
		/// identical. The bool results of all three parsers are ignored by FindFont.
		/// </summary>
		private bool ReadOtherData(string tag,string value)
		{
			switch ( tag )
			{
				case "Subtype":
					subtype = reader.Value;
					break;
				case "DW":
					dw = reader.Value;
					break;
				case "W":
					w = reader.Value;
					break;
				default:
					return false;
			}
			return true;
		}

		/// <summary>
		/// Convert.ToInt32 throws FormatException on non-numeric Supplement text, and that
		/// exception propagates out of FindFont.
		/// </summary>
		private bool ReadCIDSystemInfo( string tag,string value )
		{
			switch ( tag )
			{
				case "Registry":
					registry = value;
					break;
				case "Ordering":
					ordering = value;
					break;
				case "Supplement":
					supplement = Convert.ToInt32(value);
					break;
				default:
					return false;
			}
			return true;
		}
		
		/// <summary>
		/// FontName text is skipped because name comes from the caller's argument. FontBBox and
		/// Panose are kept as raw strings, and the other values are parsed with Convert.ToInt32.
		/// </summary>
		private bool ReadFontDescriptor( string tag,string value )
		{
			switch ( tag )
			{
				case "FontName":
					break;
				case "Flags":
					flags		= Convert.ToInt32(value);
					break;
				case "FontBBox":
					fontBBox	= value;
					break;
				case "MissingWidth":
					missingWidth = Convert.ToInt32(value);
					break;
				case "StemV":
					stemV		= Convert.ToInt32(value);
					break;
				case "StemH":
					stemH		= Convert.ToInt32(value);
					break;
				case "ItalicAngle":
					italicAngle	= Convert.ToInt32(value);
					break;
				case "CapHeight":
					capHeight	= Convert.ToInt32(value);
					break;
				case "XHeight":
					xHeight		= Convert.ToInt32(value);
					break;
				case "Ascent":
					ascent		= Convert.ToInt32(value);
					break;
				case "Descent":
					descent		= Convert.ToInt32(value);
					break;
				case "Leading":
					leading		= Convert.ToInt32(value);
					break;
				case "MaxWidth":
					maxWidth	= Convert.ToInt32(value);
					break;
				case "AvgWidth":
					avgWidth	= Convert.ToInt32(value);
					break;
				case "Panose":
					panose		= value;
					break;
				case "FirstChar":
					firstChar	= Convert.ToInt32(value);
					break;
				case "LastChar":
					lastChar	= Convert.ToInt32(value);
					break;
				default:
					return false;
			}
			return true;
		}

	}
}
