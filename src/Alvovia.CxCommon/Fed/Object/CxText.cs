/*
 * Stores a text object's formatting on top of CxBox: the string, half- and full-width font sizes,
 * decoration, rotation, alignment, offsets, and shrink and wrap flags. Each field is exposed as a
 * typed property and also through property-id dispatch. ChangeProperty sends each id to
 * ChangeData.ChangeSub together with the caller's `before` change list, then drops the cached
 * shrink sizes. GetProperty boxes the same fields back out, and ids it does not know fall through
 * to the base class. Copy and Clone duplicate every field, including that cache, while Search
 * finds a word in the visible text and static helpers convert and add quarter-turn angles.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.WordSearch;


namespace Alvovia.CxCommon.Fed.Object
{
	public class CxText : CxBox
	{
		public const int DEFAULT_FONT_SIZE = 12;
		public const int FONT_SIZE_MIN = 3;
		public const int FONT_SIZE_MAX = 300;


		// --------------------------------------------------
		// 変数
		// --------------------------------------------------
		#region メンバ変数

		// 文字列
		private string text;

		// フォント情報(半)
		private long hanFontNo;
		/// <summary>
		/// Width, height and pitch of the half-width font are held as plain longs; this class
		/// applies no range check, so FONT_SIZE_MIN and FONT_SIZE_MAX are not enforced by these
		/// setters.
		/// </summary>
		private long hanFontHorz;
		private long hanFontVert;
		private long hanFontPitch;

		// フォント情報(全)
		private long zenFontNo;
		private long zenFontHorz;
		private long zenFontVert;
		private long zenFontPitch;

		// 行間ピッチ
		private long linePitch;

		// 規定値を使用するか？
		private bool defaultPitch;

		// 太字、斜体
		private bool bold;
		private bool italic;

		// 特殊効果
		private EmTextEffects effects;

		// 影の属性
		private Color shadowColor;

		// 袋文字の袋の色
		private Color outlineFillColor;

		// 影のオフセット( 影のＸ座標とＹ座標を使用する )
		private bool shadowOffset;
		private long shadowOffsetX;
		private long shadowOffsetY;

		// 袋文字
		private bool hukuroTransparent;		// 透明
		private Color hukuroColor;			// 色

		// 文字比率
		private EmCharacterRatio characterRatio;

		// 倍角
		private int baikaku;

		// 文字色
		private Color textColor;
		
		// 下線・打消し線
		private EmDecorateLine underLine;
		private Color underLineColor;
		private EmDecorateLine deleteLine;
		private Color deleteLineColor;

		// 文字列回転角度
		private EmAngle angle;

		// 反転
		private bool reverse;

		// 文字揃え
		private EmAlignment alignment;

		// 縦揃え
		private EmVerAlign verticalAlignment;

		// オフセット
		private long offsetLeft;
		private long offsetTop;
		private long offsetRight;
		private long offsetBottom;

		// フォントサイズ縮小
		private bool shrinkToFit;

		// 自動改行
		private bool autoLineFeed;
		
		// フォントサイズ縮小時に格納する文字情報
		private long shrinkZenFontVert;
		/// <summary>
		/// The four shrink sizes use -1 to mean that no shrunken size is cached. ClearShrinkFont
		/// resets them as a group, but it tests only shrinkZenFontVert, so that field must be set
		/// whenever the others are.
		/// </summary>
		private long shrinkZenFontHorz;
		private long shrinkHanFontVert;
		private long shrinkHanFontHorz;
		
		// 文字列装飾パラメータ
	 	private string dummyData;
		
		// テキストブロック折り返し
		private bool wordwrap;
		private bool kinsoku;

		#endregion

		// --------------------------------------------------
		// 生成、破棄
		// --------------------------------------------------
		#region 生成、破棄

		// コンストラクタ
		public CxText() : base()
		{
			objectType = EmObjectType.Text;

			// hukuroColor and baikaku are not assigned here, so a new object holds Color.Empty and
			// 0 for them.
			alignment = EmAlignment.Left;
			angle = EmAngle.Angle0;
			bold = false;
			characterRatio = EmCharacterRatio.CharacterRatio2to1;
			defaultPitch = true;
			deleteLine = EmDecorateLine.None;
			deleteLineColor = Color.Black;
			hanFontPitch = 0;
			hanFontVert = 227;
			hanFontNo = 0;
			hanFontHorz = 0;
			italic = false;
			offsetBottom = 0;
			offsetLeft = 0;
			offsetRight = 0;
			offsetTop = 0;
			reverse = false;
			textColor = Color.Black;
			effects = EmTextEffects.None;
			underLine = EmDecorateLine.None;
			underLineColor = Color.Black;
			verticalAlignment = EmVerAlign.Top;
			zenFontPitch = 0;
			zenFontVert = 227;
			zenFontNo = 0;
			zenFontHorz = 0;
			linePitch = 0;

			text = "";
			shadowOffset = false;
			shadowOffsetX = 0;
			shadowOffsetY = 0;
			shrinkToFit = false;
			autoLineFeed = false;
			// Starting at -1 means a new object has no cached shrink size until one is stored
			// through the Shrink* properties.
			shrinkZenFontVert = -1;
			shrinkZenFontHorz = -1;
			shrinkHanFontVert = -1;
			shrinkHanFontHorz = -1;
			shadowColor = Color.FromArgb(195,195,195);
			outlineFillColor = Color.White;

			dummyData = string.Empty;
			wordwrap = false;
			kinsoku = false;

		}

		#endregion

		#region プロパティ

		// 文字列
		public string Text
		{
			get {return text;}
			set {text = value;}
		}

		// 半角フォントNO
		public long HanFontNo
		{
			get {return hanFontNo;}
			set {hanFontNo = value;}
		}

		// 半角文字 横幅
		public long HanFontHorz
		{
			get {return hanFontHorz;}
			set {hanFontHorz = value;}
		}

		// 半角文字 文字高
		public long HanFontVert
		{
			get {return hanFontVert;}
			set{hanFontVert = value;}
		}

		// 半角ピッチ
		public long HanFontPitch
		{
			get {return hanFontPitch;}
			set {hanFontPitch = value;}
		}

		// 全角フォントNO
		public long ZenFontNo
		{
			get {return zenFontNo;}
			set {zenFontNo = value;}
		}

		// 全角文字 横幅
		public long ZenFontHorz
		{
			get {return zenFontHorz;}
			set {zenFontHorz = value;}
		}

		// 全角文字 文字高
		public long ZenFontVert
		{
			get {return zenFontVert;}
			set {zenFontVert = value;}
		}

		// 全角ピッチ
		public long ZenFontPitch
		{
			get {return zenFontPitch;}
			set {zenFontPitch = value;}
		}
		
		// 行間ピッチ
		public long LinePitch
		{
			get {return linePitch;}
			set {linePitch = value;}
		}

		// 規定値を使用するか？
		public bool DefaultPitch
		{
			get {return defaultPitch;}
			set {defaultPitch = value;}
		}

		// 太字
		public bool Bold
		{
			get {return bold;}
			set {bold = value;}
		}

		// 斜体
		public bool Italic
		{
			get {return italic;}
			set {italic = value;}
		}
		
		// 特殊効果
		public EmTextEffects Effects
		{
			get {return effects;}
			set {effects = value;}
		}
		
		// 影色(文字色)
		public Color ShadowColor
		{
			get {return shadowColor;}
			set {shadowColor = value;}
		}
		
		// 袋文字の袋部分(袋文字) 透明部分用に白を保持しておく
		public Color OutlineFillColor
		{
			get {return outlineFillColor;}
			set {outlineFillColor = value;}
		}

		// 影オフセット使用有無
		public bool ShadowOffset
		{
			get {return shadowOffset;}
			set {shadowOffset = value;}
		}
		
		// 影オフセットＸ
		public long ShadowOffsetX
		{
			get {return shadowOffsetX;}
			set {shadowOffsetX = value;}
		}
		
		// 影オフセットＹ
		public long ShadowOffsetY
		{
			get {return shadowOffsetY;}
			set {shadowOffsetY = value;}
		}

		// 袋文字透明属性
		public bool HukuroTransparent
		{
			get {return hukuroTransparent;}
			set {hukuroTransparent = value;}
		}
		
		// 袋文字色
		public Color HukuroColor
		{
			get {return hukuroColor;}
			set {hukuroColor = value;}
		}
		
		// 文字比率
		public EmCharacterRatio CharacterRatio
		{
			get {return characterRatio;}
			set {characterRatio = value;}
		}
		
		// 倍角指定(倍の数を指定する)
		public int Baikaku
		{
			get {return baikaku;}
			set {baikaku = value;}
		}
		
		// 文字色
		public Color TextColor
		{
			get {return textColor;}
			set {textColor = value;}
		}
		
		// 下線
		public EmDecorateLine UnderLine
		{
			get {return underLine;}
			set {underLine = value;}
		}
		
		// 下線色
		public Color UnderLineColor
		{
			get {return underLineColor;}
			set {underLineColor = value;}
		}

		// 打消し線
		public EmDecorateLine DeleteLine
		{
			get {return deleteLine;}
			set {deleteLine = value;}
		}
		
		// 打消し線色
		public Color DeleteLineColor
		{
			get {return deleteLineColor;}
			set {deleteLineColor = value;}
		}
		
		// 角度
		public EmAngle Angle
		{
			get {return angle;}
			set {angle = value;}
		}
		
		// 反転
		public bool Reverse
		{
			get {return reverse;}
			set {reverse = value;}
		}
		
		// 文字揃え
		public EmAlignment Alignment
		{
			get {return alignment;}
			set {alignment = value;}
		}

		// 縦揃え
		public EmVerAlign VerticalAlignment
		{
			get {return verticalAlignment;}
			set {verticalAlignment = value;}
		}
		
		// 左オフセット
		public long OffsetLeft
		{
			get {return offsetLeft;}
			set {offsetLeft = value;}
		}

		// 上オフセット
		public long OffsetTop
		{
			get {return offsetTop;}
			set {offsetTop = value;}
		}

		// 右オフセット
		public long OffsetRight
		{
			get {return offsetRight;}
			set {offsetRight = value;}
		}

		// 下オフセット
		public long OffsetBottom
		{
			get {return offsetBottom;}
			set {offsetBottom = value;}
		}
		
		// フォントサイズ縮小
		public bool ShrinkToFit
		{
			get {return shrinkToFit;}
			set {shrinkToFit = value;}
		}

		// 全角文字 文字高(縮小用)
		public long ShrinkZenFontVert
		{
			// The setter accepts any value; storing -1 here is what marks the cache as empty for
			// ClearShrinkFont.
			get {return shrinkZenFontVert;}
			set {shrinkZenFontVert = value;}
		}

		// 全角文字 横幅(縮小用)
		public long ShrinkZenFontHorz
		{
			get {return shrinkZenFontHorz;}
			set {shrinkZenFontHorz = value;}
		}

		// 半角文字 文字高(縮小用)
		public long ShrinkHanFontVert
		{
			get {return shrinkHanFontVert;}
			set {shrinkHanFontVert = value;}
		}

		// 半角文字 横幅(縮小用)
		public long ShrinkHanFontHorz
		{
			get {return shrinkHanFontHorz;}
			set{shrinkHanFontHorz = value;}
		}
	
		// 自動改行
		public bool AutoLineFeed
		{
			get {return autoLineFeed;}
			set {autoLineFeed = value;}
		}
		
		// 文字列装飾用XMLレポートのDummyDataを記述
		public string DummyData
		{
			get {return dummyData;}
			set {dummyData = value;}
		}
		
		// テキストブロック折り返し機能
		public bool Wordwrap
		{
			get {return wordwrap;}
			set {wordwrap = value;}
		}
		public bool Kinsoku
		{
			get {return kinsoku;}
			set {kinsoku = value;}
		}

		#endregion

		// --------------------------------------------------
		// 操作
		// --------------------------------------------------
		#region 操作
		
		// 矩形領域取得
		public override Rectangle GetRectangle()
		{
			// The box's own width and height are handed to GetRectangleWithDirection together with
			// the current Direction, so the result depends on that helper rather than on any text
			// metric.
			return GetRectangleWithDirection(this.Direction,base.Width,base.Height);

		}

		/// <summary>
		/// Applies one property change by id. Each handled case passes the field by ref to
		/// ChangeData.ChangeSub along with the `before` list, so the change goes through the same
		/// path for every field type.
		/// </summary>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			// Enum fields cannot be passed by ref as an int, so each enum case copies its value
			// into this local, lets ChangeSub update it, and casts the result back into the field.
			int a;

			switch(propertyId) {
				case EmPropertyId.TextText:			// 文字列
					ChangeData.ChangeSub(ref before, propertyId, ref text, data);
					break;
				case EmPropertyId.TextHanFontNo:		// 半角フォントNO
					ChangeData.ChangeSub(ref before, propertyId, ref hanFontNo, data);
					break;
				case EmPropertyId.TextHanFontHorz:		// 半角文字 横幅
					ChangeData.ChangeSub(ref before, propertyId, ref hanFontHorz, data);
					break;
				case EmPropertyId.TextHanFontVert:		// 半角文字 文字高
					ChangeData.ChangeSub(ref before, propertyId, ref hanFontVert, data);
					break;
				case EmPropertyId.TextHanFontPitch:	// 半角ピッチ
					ChangeData.ChangeSub(ref before, propertyId, ref hanFontPitch, data);
					break;
				case EmPropertyId.TextZenFontNo:		// 全角フォントNO
					ChangeData.ChangeSub(ref before, propertyId, ref zenFontNo, data);
					break;
				case EmPropertyId.TextZenFontHorz:		// 全角文字 横幅
					ChangeData.ChangeSub(ref before, propertyId, ref zenFontHorz, data);
					break;
				case EmPropertyId.TextZenFontVert:		// 全角文字 文字高
					ChangeData.ChangeSub(ref before, propertyId, ref zenFontVert, data);
					break;
				case EmPropertyId.TextZenFontPitch:	// 全角ピッチ
					ChangeData.ChangeSub(ref before, propertyId, ref zenFontPitch, data);
					break;
				case EmPropertyId.TextLinePitch:		// 行間ピッチ
					ChangeData.ChangeSub(ref before, propertyId, ref linePitch, data);
					break;
				case EmPropertyId.TextDefaultPitch:	// 規定値を使用するか？
					ChangeData.ChangeSub(ref before, propertyId, ref defaultPitch, data);
					break;
				case EmPropertyId.TextBold:			// 太字
					ChangeData.ChangeSub(ref before, propertyId, ref bold, data);
					break;
				case EmPropertyId.TextItalic:			// 斜体
					ChangeData.ChangeSub(ref before, propertyId, ref italic, data);
					break; 
				case EmPropertyId.TextEffects:		// 特殊効果
					// The same round trip is used for characterRatio, underLine, deleteLine,
					// angle, alignment and verticalAlignment below.
					a = (int)effects;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					effects = (EmTextEffects)a;
					break;
				case EmPropertyId.TextShadowColor:		// 影の属性
					ChangeData.ChangeSub(ref before, propertyId, ref shadowColor, data);
					break;
				case EmPropertyId.TextShadowOffset:	// 影のオフセット
					ChangeData.ChangeSub(ref before, propertyId, ref shadowOffset, data);
					break;
				case EmPropertyId.TextShadowOffsetX:	// 影のオフセットＸ
					ChangeData.ChangeSub(ref before, propertyId, ref shadowOffsetX, data);
					break;
				case EmPropertyId.TextShadowOffsetY:	// 影のオフセットＹ
					ChangeData.ChangeSub(ref before, propertyId, ref shadowOffsetY, data);
					break;
				case EmPropertyId.TextHukuroTransparent:// 袋文字透明
					ChangeData.ChangeSub(ref before, propertyId, ref hukuroTransparent, data);
					break;
				case EmPropertyId.TextHukuroColor:		// 袋文字色
					ChangeData.ChangeSub(ref before, propertyId, ref hukuroColor, data);
					break;
				case EmPropertyId.TextCharacterRatio:	// 文字比率
					a = (int)characterRatio;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					characterRatio = (EmCharacterRatio)a;
					break;
				case EmPropertyId.TextBaikaku:			// 倍角指定(倍の数を指定する)
					ChangeData.ChangeSub(ref before, propertyId, ref baikaku, data);
					break;
				case EmPropertyId.TextColor:			// 文字色
					ChangeData.ChangeSub(ref before, propertyId, ref textColor, data);
					break;
				case EmPropertyId.TextUnderLine:		// 下線
					a = (int)underLine;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					underLine = (EmDecorateLine)a;
					break;
				case EmPropertyId.TextUnderLineColor:	// 下線色
					ChangeData.ChangeSub(ref before, propertyId, ref underLineColor, data);
					break;
				case EmPropertyId.TextDeleteLine:		// 打消し線
					a = (int)deleteLine;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					deleteLine = (EmDecorateLine)a;
					break;
				case EmPropertyId.TextDeleteLineColor:// 打消し線色
					ChangeData.ChangeSub(ref before, propertyId, ref deleteLineColor, data);
					break;
				case EmPropertyId.TextAngle:			// 角度
					a = (int)angle;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					angle = (EmAngle)a;
					break;
				case EmPropertyId.TextReverse:		// 反転
					ChangeData.ChangeSub(ref before, propertyId, ref reverse, data);
					break;
				case EmPropertyId.TextAlignment:		// 文字揃え
					a = (int)alignment;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					alignment = (EmAlignment)a;
					break;
				case EmPropertyId.TextVerticalAlignment:	//縦揃え
					a = (int)verticalAlignment;
					ChangeData.ChangeSub(ref before, propertyId, ref a, data);
					verticalAlignment = (EmVerAlign)a;
					break;
				case EmPropertyId.TextOffsetLeft:		// 左オフセット
					ChangeData.ChangeSub(ref before, propertyId, ref offsetLeft, data);
					break;
				case EmPropertyId.TextOffsetTop:		// 上オフセット
					ChangeData.ChangeSub(ref before, propertyId, ref offsetTop, data);
					break;
				case EmPropertyId.TextOffsetRight:	// 右オフセット
					ChangeData.ChangeSub(ref before, propertyId, ref offsetRight, data);
					break;
				case EmPropertyId.TextOffsetBottom:	// 下オフセット
					ChangeData.ChangeSub(ref before, propertyId, ref offsetBottom, data);
					break;
				case EmPropertyId.TextShrinkToFit:	// 縮小
					ChangeData.ChangeSub(ref before, propertyId, ref shrinkToFit, data);
					break;
				case EmPropertyId.LabelAutoLineFeed:	// 自動改行
					ChangeData.ChangeSub(ref before, propertyId, ref autoLineFeed, data);
					break;
                case EmPropertyId.TextOutLineFillColor:    // 袋文字の袋の色
                    ChangeData.ChangeSub(ref before, propertyId, ref outlineFillColor, data);
                    break;
				case EmPropertyId.LabelWordwrap:	// ラベルワードラップ
					ChangeData.ChangeSub(ref before, propertyId, ref wordwrap, data);
					break;
				case EmPropertyId.LabelKinsoku:		// ラベル禁則
					ChangeData.ChangeSub(ref before, propertyId, ref kinsoku, data);
					break;
				case EmPropertyId.TextDummyData:      // 文字列装飾
					ChangeData.ChangeSub(ref before, propertyId, ref dummyData, data);
					break;
				default:
					// Ids not listed here return the base result directly, so a base-class change
					// such as a size change made through this path does not clear the shrink cache
					// here.
					return base.ChangeProperty(ref before, propertyId, data);
			}
			// Any handled id, even a colour or a flag, discards the cached shrink sizes, so a
			// stale shrunken font is never reused after an edit.
			ClearShrinkFont();
			return true;
		}

		/// <summary>
		/// Boxes the field named by the id into data and returns true. Enum fields are boxed as
		/// their enum type, not as the int that ChangeProperty works with, so callers that read and
		/// then write back must convert.
		/// </summary>
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{

			switch (propertyId) {
				case EmPropertyId.TextText:		// 文字列
					data = this.text;
					break;
				case EmPropertyId.TextHanFontNo:		// 半角フォントNO
					data = this.hanFontNo;
					break;
				case EmPropertyId.TextHanFontHorz:		// 半角文字 横幅
					data = this.hanFontHorz;
					break;
				case EmPropertyId.TextHanFontVert:		// 半角文字 文字高
					data = this.hanFontVert;
					break;
				case EmPropertyId.TextHanFontPitch:	// 半角ピッチ
					data = this.hanFontPitch;
					break;
				case EmPropertyId.TextZenFontNo:		// 全角フォントNO
					data = this.zenFontNo;
					break;
				case EmPropertyId.TextZenFontHorz:		// 全角文字 横幅
					data = this.zenFontHorz;
					break;
				case EmPropertyId.TextZenFontVert:		// 全角文字 文字高
					data = this.zenFontVert;
					break;
				case EmPropertyId.TextZenFontPitch:	// 全角ピッチ
					data = this.zenFontPitch;
					break;
				case EmPropertyId.TextLinePitch:		// 行間ピッチ
					data = this.linePitch;
					break;
				case EmPropertyId.TextDefaultPitch:	// 規定値を使用するか？
					data = this.defaultPitch;
					break;
				case EmPropertyId.TextBold:			// 太字
					data = this.bold;
					break;
				case EmPropertyId.TextItalic:			// 斜体
					data = this.italic;
					break;
				case EmPropertyId.TextEffects:		// 特殊効果
					data = this.effects;
					break;
				case EmPropertyId.TextShadowColor:		// 影の属性
					data = this.shadowColor;
					break;
				case EmPropertyId.TextShadowOffset:	// 影のオフセット
					data = this.shadowOffset;
					break;
				case EmPropertyId.TextShadowOffsetX:	// 影のオフセットＸ
					data = this.shadowOffsetX;
					break;
				case EmPropertyId.TextShadowOffsetY:	// 影のオフセットＹ
					data = this.shadowOffsetY;
					break;
				case EmPropertyId.TextHukuroTransparent:	// 袋文字透明
					data = this.hukuroTransparent;
					break;
				case EmPropertyId.TextHukuroColor:		// 袋文字色
					data = this.hukuroColor;
					break;
				case EmPropertyId.TextCharacterRatio:	// 文字比率
					data = this.characterRatio;
					break;
				case EmPropertyId.TextBaikaku:			// 倍角指定(倍の数を指定する)
					data = this.baikaku;
					break;
				case EmPropertyId.TextColor:			// 文字色
					data = this.textColor;
					break;
				case EmPropertyId.TextUnderLine:		// 下線
					data = this.underLine;
					break;
				case EmPropertyId.TextUnderLineColor:	// 下線色
					data = this.underLineColor;
					break;
				case EmPropertyId.TextDeleteLine:		// 打消し線
					data = this.deleteLine;
					break;
				case EmPropertyId.TextDeleteLineColor:// 打消し線色
					data = this.deleteLineColor;
					break;
				case EmPropertyId.TextAngle:			// 角度
					data = this.angle;
					break;
				case EmPropertyId.TextReverse:		// 反転
					data = this.reverse;
					break;
				case EmPropertyId.TextAlignment:		// 文字揃え
					data = this.alignment;
					break;
				case EmPropertyId.TextVerticalAlignment:
					data = this.verticalAlignment;
					break;
				case EmPropertyId.TextOffsetLeft:		// 左オフセット
					data = this.offsetLeft;
					break;
				case EmPropertyId.TextOffsetTop:		// 上オフセット
					data = this.offsetTop;
					break;
				case EmPropertyId.TextOffsetRight:	// 右オフセット
					data = this.offsetRight;
					break;
				case EmPropertyId.TextOffsetBottom:	// 下オフセット
					data = this.offsetBottom;
					break;
				case EmPropertyId.TextShrinkToFit:	// 縮小
					data = this.shrinkToFit;
					break;
				case EmPropertyId.LabelAutoLineFeed:	// 自動改行
					data = this.autoLineFeed;
					break;
				case EmPropertyId.TextOutLineFillColor:    // 袋文字の袋の色
					data = this.outlineFillColor;
					break;
				case EmPropertyId.TextDummyData:      // 文字列装飾
					data = this.dummyData;
					break;
				case EmPropertyId.LabelWordwrap:	// ラベルワードラップ
					data = this.wordwrap;
					break;
				case EmPropertyId.LabelKinsoku:		// ラベル禁則行
					data = this.kinsoku;
					break;
				default:
					// Ids this class does not handle are answered by CxBox, and its return value
					// is passed on.
					return base.GetProperty(propertyId, ref data);
			}
			return true;
		}

		/// <summary>
		/// The explicit cast throws InvalidCastException when obj is not a CxText. Every field of
		/// this class is copied before base.Copy runs, so the base part is copied last.
		/// </summary>
		public override void Copy(CxBaseClass obj)
		{
			CxText org = (CxText)obj;

			text			= org.text;
			hanFontNo		= org.HanFontNo;
			hanFontHorz		= org.hanFontHorz;
			hanFontVert		= org.hanFontVert;
			hanFontPitch	= org.hanFontPitch;
			zenFontNo		= org.zenFontNo;
			zenFontHorz		= org.zenFontHorz;
			zenFontVert		= org.zenFontVert;
			zenFontPitch		= org.zenFontPitch;
			linePitch		= org.linePitch;
			defaultPitch	= org.defaultPitch;
			bold			= org.bold;
			italic			= org.italic;
			effects			= org.effects;
			shadowColor = org.shadowColor;
			shadowOffset = org.shadowOffset;
			shadowOffsetX = org.shadowOffsetX;
			shadowOffsetY = org.shadowOffsetY;
			hukuroTransparent = org.hukuroTransparent;
			hukuroColor = org.hukuroColor;
			characterRatio	= org.CharacterRatio;
			baikaku			= org.baikaku;
			textColor		= org.textColor;
			underLine		= org.underLine;
			underLineColor	= org.underLineColor;
			deleteLine		= org.deleteLine;
			deleteLineColor	= org.deleteLineColor;
			angle			= org.angle;
			reverse			= org.reverse;
			alignment		= org.alignment;
			verticalAlignment = org.verticalAlignment;
			offsetLeft		= org.offsetLeft;
			offsetTop		= org.offsetTop;
			offsetRight		= org.offsetRight;
			offsetBottom	= org.offsetBottom;
			shrinkToFit 	= org.shrinkToFit;
			autoLineFeed	= org.autoLineFeed;
			outlineFillColor = org.outlineFillColor;
            // The shrink cache is copied too, so a copy keeps the source's shrunken font sizes
            // until one of its own properties or its rectangle changes.
            shrinkZenFontVert   = org.shrinkZenFontVert;
            shrinkZenFontHorz   = org.shrinkZenFontHorz;
            shrinkHanFontVert   = org.shrinkHanFontVert;
			shrinkHanFontHorz   = org.shrinkHanFontHorz;
			dummyData			= org.dummyData;
			wordwrap			= org.wordwrap;
			kinsoku				= org.kinsoku;
			base.Copy(obj);
		}

		/// <summary>
		/// A fresh CxText with constructor defaults is overwritten field by field through Copy, so
		/// the clone's state comes entirely from this object.
		/// </summary>
		public override CxBaseClass Clone()
		{
			CxText instance = new CxText();
			instance.Copy(this);
			return instance;
		}
		
		#region [検索]
		/// <summary>
		/// Returns one SearchData per hit, or null when the object is hidden, the text is empty or
		/// nothing matches; it never returns an empty list.
		/// </summary>
		public virtual ArrayList Search(SearchParameter parameter)
		{
			//------------------------
			// 可視でない場合は終了
			//------------------------
			if(!Visible)
				return null;

			// The list is created only on the first hit, which is why a search with no hits yields
			// null.
			ArrayList arrayList=null;
			//------------------------
			// 検索テキスト
			//------------------------
			string serchText = Text;

			// 文字列装飾
			if(this is CxData || this is CxDataField)
			{
				// CxData and CxDataField objects are searched in their formatted form rather than
				// in the raw Text, and the cast goes through CxData in both cases.
				TextFormat textFormat = new TextFormat((CxData)this);
				textFormat.Reverse = false;	// 逆から検索をしない
				serchText = textFormat.GetFormat();
			}

			// 検索テキスト無しの場合は終了
			if(serchText.Length == 0)
				return null;

			//------------------------
			// 改行文字を取り除く
			//------------------------
			serchText = serchText.Replace("\r\n","");
			// CRLF is removed before bare LF so that each pair disappears as a unit; a lone CR is
			// left in place, and positions refer to the text after this removal.
			serchText = serchText.Replace("\n","");

			//------------------------
			// 「検索テキスト」の反転
			//------------------------
			if (Reverse){
				// The text is reversed one UTF-16 unit at a time, so hits on a reversed object are
				// found and reported in the reversed order.
				string re = serchText;
				serchText = "";
				for(int i= re.Length-1; i >= 0; i--){
					serchText += re[i];
				}
			}

			//-----------------------------
			// 検索文字を変換
			//-----------------------------
			string serchWord = parameter.distinction ? parameter.serchWord : parameter.serchWord.ToUpper();
		
			// pos is the UTF-16 offset at which the next IndexOf starts, and it also becomes the
			// hit's StartPos before any text-element adjustment.
			int pos = 0;
			do
			{
				StringInfo info;
				//--------------
				// 全体一致
				//--------------
				if (parameter.matchFull)	
				{
					// Full match compares against the converted search word, honouring case
					// distinction, and never changes pos, so a full match always reports StartPos 0
					// and yields at most one hit.
					if((parameter.distinction ? serchText : serchText.ToUpper()) != serchWord)
						break;
					// 2003.10.11 Add
					info = new StringInfo(serchText);
				}
				//------------------
				// 部分一致・前方一致
				//------------------
				else
				{
					// 検索文章に検索文字列がない場合は終了
					string s;
					// 大文字小文字
					if (parameter.distinction)
						s = serchText;
					else
						s = serchText.ToUpper();
					// 検索
					pos = s.IndexOf(serchWord, pos, StringComparison.Ordinal);
					// No further occurrence ends the loop, whether it happens on the first pass or
					// after earlier hits.
					if(pos < 0)
						break;
					// 2003.10.11 Add
					info = new StringInfo(s);
				}

				//----------------------
				// 検索データに登録
				//----------------------
				SearchData data = new SearchData();
				// StartPos and Lenght start in UTF-16 units and are corrected below only when the
				// text contains elements longer than one unit.
				data.StartPos = pos;
				data.Lenght = serchWord.Length;
				data.Object = this;

				// LengthInTextElements == 検索対象文字列の長さ に成らない場合             
				if(info.LengthInTextElements != serchWord.Length)
				{
					// For each text element before the hit that takes more than one UTF-16 unit,
					// StartPos and the loop bound both drop by one. For example, with a surrogate
					// pair followed by "ab" and the search word "a", pos is 2; element 0 has
					// length 2, so StartPos becomes 1 and count becomes 1, which ends the loop.
					for(int count = pos , i = 0; i < count; i++)
					{
						string re = info.SubstringByTextElements( i , 1 );
						if(re.Length > 1 ) 
						{
							data.StartPos--;
							count--;
						}
					}
					// 20050325 変更
					info = new StringInfo(serchWord);
					// The length is also turned into text elements by measuring the search word
					// itself, so a word holding a surrogate pair reports a length of 1 for that
					// pair.
					data.Lenght = info.LengthInTextElements;
				}

				if(this is CxData)
				{
					// Stores the row of the hit cell (SearchData holds no column).
					data.Row = ((CxData)this).Row;
				}

				// The list is created lazily so that the null return still means no hits.
				if(arrayList==null)
					arrayList = new ArrayList();

				arrayList.Add(data);

				// The search moves past the whole hit, so hits never overlap. In "aaa", searching
				// "aa" finds 0, moves on to 2, and stops with one hit. In full-match mode pos
				// reaches the text length, which ends the loop.
				pos = pos+parameter.serchWord.Length;

			} while(pos < serchText.Length);
			return arrayList;
		}
		#endregion

		//--------------------------------------------------------------
		// 概要　：　Angleの列挙型とlongの互換性
		//--------------------------------------------------------------
		internal static long ConvEmAngleToNumber(EmAngle angle)
		{
			// Angle0 and any value outside the four named angles both map to 0 degrees.
			long val=0;

			switch(angle)
			{
				case EmAngle.Angle0:
				break;

				case EmAngle.Angle90:
					val = 90;
					break;
				case EmAngle.Angle180:
					val = 180;
					break;
				case EmAngle.Angle270:
					val = 270;
					break;
				default:
				break;
			}
			return val;
		}

		internal static EmAngle ConvNumberToEmAngle(long number)
		{
			EmAngle angle = EmAngle.Angle0;

			// A negative number is shifted by 360 only once, so -90 gives Angle270 but -450
			// becomes -90, matches nothing, and gives Angle0.
			if(number < 0)
			{
				// After the shift only exactly 90, 180 or 270 are recognised; -360 becomes 0 and
				// falls to the Angle0 default.
				long val = number + 360;
				switch(val)
				{
					case 90:
						angle = EmAngle.Angle90;
						break;
					case 180:
						angle = EmAngle.Angle180;
						break;
					case 270:
						angle = EmAngle.Angle270;
						break;
					default:
						break;
				}
			}
			else
			{
				// There is no modulo on this path, so 450 or 45 degrees both give Angle0.
				switch(number)
				{
					case 90:
						angle = EmAngle.Angle90;
						break;
					case 180:
						angle = EmAngle.Angle180;
						break;
					case 270:
						angle = EmAngle.Angle270;
						break;
					default:
						break;
				}
			}
			return angle;
		}
		//--------------------------------------------------------------
		// end of Angleの列挙型とlongの互換性
		//--------------------------------------------------------------


		//--------------------------------------------------------------
		// 概要　：　２つの角度を合算
		// 引数　：　EmAngle angle1,angle2
		//--------------------------------------------------------------
		internal static EmAngle ComputeAngle(EmAngle angle1, EmAngle angle2)
		{
			// Both angles are turned into degrees and summed, then divided into quarter turns; for
			// example 270 + 180 = 450, and 450 / 90 = 5.
			long quarterTurns = (ConvEmAngleToNumber(angle1) + ConvEmAngleToNumber(angle2)) / 90;
			// Taking the count modulo 4 wraps full turns away: 5 % 4 = 1, which returns Angle90,
			// and a sum of 360 gives 0, which returns Angle0.
			long turn = quarterTurns % 4;

			switch(turn)
			{
				case 1:
					return EmAngle.Angle90;
				case 2:
					return EmAngle.Angle180;
				case 3:
					return EmAngle.Angle270;
				default:
					break;
			}
			return EmAngle.Angle0;
		}

		public override void SetRectangle(System.Drawing.Rectangle rect)
		{
			// The cache is cleared before the base applies the new rectangle, so any shrunken size
			// computed for the old bounds is dropped.
			ClearShrinkFont();
			base.SetRectangle(rect);
		}

		public void ClearShrinkFont()
		{
			// Only shrinkZenFontVert is tested; when it is already -1 the other three are left as
			// they are.
			if (shrinkZenFontVert != -1)
			{
				shrinkZenFontVert = -1;	// 全角文字 文字高(縮小用)
				shrinkZenFontHorz = -1;	// 全角文字 横幅(縮小用)
				shrinkHanFontVert = -1;	// 半角文字 文字高(縮小用)
				shrinkHanFontHorz = -1;	// 半角文字 横幅(縮小用)
			}
		}

		#endregion
		
	} // CxText




}
