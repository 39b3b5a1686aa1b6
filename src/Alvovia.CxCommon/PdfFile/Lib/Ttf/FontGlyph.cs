/*
 * Resolves characters to TrueType glyph indices by reaching WPF's PresentationCore through
 * reflection. GetModule tries the assembly names in corePath in order. The constructor builds a
 * FontFamily, chooses style and weight getters from the PDF font's style flags, creates a Typeface
 * and obtains its GlyphTypeface, falling back to the font file when needed. The typeface's
 * character-to-glyph dictionary is cached, and both CharToGlyphIndex overloads read it. They
 * return 0 whenever PresentationCore, the typeface or the character is missing. The font file path
 * is kept as well; it is taken from the typeface when none is passed in.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	class FontGlyph
	{
		/// <summary>
		/// PresentationCoreを取得
		/// </summary>
		/// <returns>Module</returns>

        private static Module GetModule()
        {
            Module module = null;
            // Any exception, including one from loading the first name, ends the whole search and
            // leaves null, which callers treat as PresentationCore being unavailable.
            try
            {
                for (int i = 0; i < corePath.Length; i++)
                {
                    Assembly core = Assembly.Load(corePath[i]);
                    module = core.GetModule("PresentationCore.dll");
                    if (module != null)
                    {
                        break;
                    }
                }
            }
            catch { }
            return module;
        }
		
		/// <summary>
		/// PresentationCoredの使用可否
		/// </summary>
		/// <returns>true : 使用可能</returns>

		public static bool IsUsing()
		{
			// Each call repeats the assembly load; no result is cached.
			if(GetModule() != null)
			{
				return true;
			}
			return false;
		}

		#region メンバー
		
		/// <summary>
		/// Filled from CharacterToGlyphMap at the end of the constructor. It stays null when
		/// PresentationCore is missing, which is why the lookups test glyphTypeface first.
		/// </summary>
		private IDictionary<int, ushort> glyphMap;	
		private string baseFontName = "";
		private string filePath = "";
		private object typeface = null;
		private object glyphTypeface = null;
		#endregion

        public FontGlyph(PdfFont pdfFont, string fontFilePath)
        {
            filePath = fontFilePath;
            Module pcModule = GetModule();
            if (pcModule == null)
            {
                // Without PresentationCore the object is still usable but empty: glyphTypeface
                // stays null, so every lookup returns 0.
                return;
            }
            Type typeFontFamily = pcModule.GetType("System.Windows.Media.FontFamily");
            object[] paramFontFamily = { pdfFont.GetNormalFontName() };
            object fontFamily = ExecuteConstructor(typeFontFamily.GetConstructors(), paramFontFamily);

            Type typeTypeface = pcModule.GetType("System.Windows.Media.Typeface");

            string isBold = "get_Normal";
            string isItalic = "get_Normal";

            //スタイルを取得
            int style = pdfFont.GetFontStyle();
            // Only a style exactly equal to bold|italic selects both getters. Any other value with
            // the bold bit set gets bold only.
            if (style == (PdfDraw.PDF_FONT_STYLE_BOLD | PdfDraw.PDF_FONT_STYLE_ITALIC))
            {
                isBold = "get_Bold";
                isItalic = "get_Italic";
            }
            else if ((style & PdfDraw.PDF_FONT_STYLE_BOLD) > 0)
            {
                isBold = "get_Bold";
            }
            else if ((style & PdfDraw.PDF_FONT_STYLE_ITALIC) > 0)
            {
                isItalic = "get_Italic";
            }

            //TypefaceのCtor
            object[] paramTypeface = new object[4];
            paramTypeface[0] = fontFamily;
            //FontStyles
            Type typeFontStyle = pcModule.GetType("System.Windows.FontStyles");
            MethodInfo fontStyleMethodInfo = typeFontStyle.GetMethod(isItalic);
            paramTypeface[1] = fontStyleMethodInfo.Invoke(typeFontStyle, new object[0]);
            //FontWeights
            Type typeFontWeight = pcModule.GetType("System.Windows.FontWeights");
            MethodInfo fontWeightMethodInfo = typeFontWeight.GetMethod(isBold);
            // The target argument is ignored because these getters are static.
            paramTypeface[2] = fontWeightMethodInfo.Invoke(typeFontStyle, new object[0]);
            //FontStretches
            Type typeFontStretches = pcModule.GetType("System.Windows.FontStretches");
            MethodInfo fontStretchesMethodInfo = typeFontStretches.GetMethod("get_Normal");
            paramTypeface[3] = fontStretchesMethodInfo.Invoke(typeFontStretches, new object[0]);

            //Typeface
            typeface = ExecuteConstructor(typeTypeface.GetConstructors(), paramTypeface);

            // GlyphTypeface
            Type typeGlyphTypeface = pcModule.GetType("System.Windows.Media.GlyphTypeface");

            // This parameterless instance only seeds the out argument of TryGetGlyphTypeface.
            // Reflection writes the out value back into the argument array, which is why element 0
            // is read afterwards.
            glyphTypeface = ExecuteConstructor(typeGlyphTypeface.GetConstructors(), new object[0]);

            object[] paramGetGlyphTypeface = new object[] { glyphTypeface };
            MethodInfo typeGlyphMethodInfo = typeTypeface.GetMethod("TryGetGlyphTypeface");
            typeGlyphMethodInfo.Invoke(typeface, paramGetGlyphTypeface);
            glyphTypeface = paramGetGlyphTypeface[0];
            if (glyphTypeface == null)
            {
                if (filePath.Length > 0)
                {
                    // When the family yields no glyph typeface, one is built directly from the
                    // file URI.
                    object[] obj = new object[] { new Uri(filePath) };
                    glyphTypeface = ExecuteConstructor(typeGlyphTypeface.GetConstructors(), obj);
                }
                if (glyphTypeface == null)
                {
                    throw new InvalidOperationException("No glyphtypeface found");
                }
            }
            if (filePath.Length == 0)
            {
                // Without a caller-supplied path, the path comes from the typeface's FontUri.
                Uri uri = (Uri)typeGlyphTypeface.GetProperty("FontUri").GetValue(glyphTypeface, null);
                filePath = uri.AbsolutePath;
            }
            glyphMap = (IDictionary<int, ushort>)typeGlyphTypeface.GetProperty("CharacterToGlyphMap").GetValue(glyphTypeface, null);


        }

		/// <summary>
		/// Tries each constructor with the same arguments and returns the first instance that
		/// builds. Constructors whose signature does not fit throw and are skipped; null is
		/// returned when none succeeds.
		/// </summary>
		private object ExecuteConstructor(
			ConstructorInfo[] constructorInfos,
            object[] objects
		)
		{
			object paramTypeface = null;
			foreach(ConstructorInfo constructorInfo in constructorInfos)
			{
				try{
                    paramTypeface = constructorInfo.Invoke(objects);
				}catch{
					continue;
				}
				break;
			}
			return paramTypeface;
		}

		public string BaseFontName
		{
			get { return baseFontName; }
			set { baseFontName = value; }
		}
	
		public ushort CharToGlyphIndex(char text)
		{
			ushort index = 0;
			try{
				if(glyphTypeface != null)
				{
					// A character missing from the map throws KeyNotFoundException. It is
					// swallowed, so glyph 0, the TrueType missing-glyph index, is returned.
					index = glyphMap[text];
				}
			}catch{}
			return index;
		}

		public ushort CharToGlyphIndex(string text)
		{
			ushort index = 0;
			try{
				if(glyphTypeface != null)
				{
					char[] c = text.ToCharArray();
					// Expects a surrogate pair in the first two chars; a shorter string throws and
					// yields 0.
					index = glyphMap[GetUnicodePointFromSurrogate(c[0], c[1])];
				}
			}catch{}
			return index;
		}

		private int GetUnicodePointFromSurrogate(ushort lead, ushort trail)
		{
			// U is the plane number and W the low six bits of the lead offset. Example: lead
			// 0xD83D and trail 0xDE00 give offset 61, so U = 1, W = 61 and X = 0x200, and 65536 +
			// 62464 + 512 = 0x1F600.
			int U = ((lead - 0xd800) / 64) + 1;
			int W = (lead - (0xd800 + (64 * (U -1))));
			int X = trail - 0xdc00;

			return (U << 16) + (W << 10) + X;
		}

		public string FontFilePath
		{
			get { return filePath; }
		}
        /// <summary>
        /// Tried in order, 3.0 first; the first name that loads and contains PresentationCore.dll
        /// is used.
        /// </summary>
        private static string[] corePath = new string[]{
            "PresentationCore, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35",
            "PresentationCore, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35"
        };
    }
}
