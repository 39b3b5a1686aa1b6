using System.Drawing;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// グラフィック情報
	/// 描画状態を保持する
	/// </summary>
	internal class GraphicsData
	{
		/// <summary>
		/// Shared starting value for all five colour fields below, so a colour nobody has set still
		/// compares equal to the others and to a fresh instance.
		/// </summary>
		private const int COLORINIT = unchecked((int)0x80000000);

		//カラー
		private Color strokeColor;		//線色・文字色
		private Color unstrokeColor;	//非線色
		private Color backColor;		//背景色
		private Color foreColor;		//文字色
		

		//線情報
		private Color lineColor;			//線色
		/// <summary>
		/// Holds whatever unit UnitConvert.Point1002twip1000 returns, not raw points; see the
		/// default in the constructor.
		/// </summary>
		private int lineWidth;				//線の太さ
		private EmLineStyle lineStyle;		//線の種類
		private int fillPattern;			//塗りつぶしパターン
		
		//文字列
		private Color textColor;		//文字色
		private Color textStrokeColor;	//ストローク色
		private int lineJoin;			//線の連結部分の形状
		private int lineCap;			//線端の形状
		private int baseLine;			//ベースラインの傾き
		
		//フォント
		private string fontName;		//フォント名
		private int fontStyle;			//フォントの書式
		private int fontSize;			//フォントの大きさ
		//フォント（オプション）
		private int textRaise;		//フォントのベースラインからの高さ
		private int charSpace;		//1文字毎の間隔
		private int wordSpace;		//1単語毎の間隔
		/// <summary>
		/// The default is 10000, the same value as txtScaleX and txtScaleY, so keep all three in
		/// one unit.
		/// </summary>
		private int hScale;			//1文字の横のサイズ（比率 パーセント）
		/// <summary>
		/// Despite the name, this holds the flag for whether graphics are embedded.
		/// </summary>
		private int intel;			//グラフィックを埋め込むかどうか

		private EmPdfTextRendering txtRendering;	//文字の描画モード
		private EmAngle	txtAngle;				//文字の描画角度
		private int txtScaleX;						//文字の横スケール（パーセント）
		private int txtScaleY;						//文字の縦スケール（パーセント）
		private bool	fixedPitch;					//文字幅固定かどうか
		
		/// <summary>
		/// コンストラクタ
		/// 描画状態をデフォルトで初期化する
		/// </summary>
		public GraphicsData()
		{
			// ColorTranslator.FromWin32 turns the integer into a Color once, and the same value is
			// given to every colour field.
			Color color = ColorTranslator.FromWin32(COLORINIT);
			this.strokeColor = this.unstrokeColor = this.backColor = this.foreColor = this.lineColor = color;
			// The width goes through the converter so it is in the same unit as values set through
			// LineWidth; passing 100 directly would store an unconverted number.
			this.lineWidth = UnitConvert.Point1002twip1000(100);
			this.lineStyle = EmLineStyle.None;
			this.fillPattern = 0;
			this.lineJoin = 0;
			this.lineCap = 0;
			this.fontName = "";
			this.fontStyle = 0;
			// The default is 1200; values given to FontSize must use this same scale.
			this.fontSize = 1200;
			// Text colours start as opaque black rather than the COLORINIT value used for the
			// other colours.
			this.textColor = Color.FromArgb(0, 0, 0);
			this.textStrokeColor = Color.FromArgb(0, 0, 0);
			this.textRaise = 0;
			this.charSpace = 0;
			this.wordSpace = 0;
			// 10000 is the neutral default; a scaled value uses the same unit, so half is 5000.
			this.hScale = 10000;
			this.intel = 0;
			this.txtRendering = EmPdfTextRendering.Fill;
			this.txtAngle = EmAngle.Angle0;
			this.txtScaleX = 10000;
			this.txtScaleY = 10000;
			this.baseLine = 0;
			this.fixedPitch = false;
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="obj">GraphicsDataオブジェクト</param>
		public GraphicsData(GraphicsData obj)
		{
			// Every field this constructor needs is set by Copy; none is set before that call.
			Copy( obj );
		}
		/// <summary>
		/// 描画状態設定
		/// </summary>
		/// <param name="obj">GraphicsDataオブジェクト</param>
		public void Copy( GraphicsData obj )
		{
			this.strokeColor = obj.strokeColor;
			this.unstrokeColor = obj.unstrokeColor;
			this.backColor = obj.backColor;
			this.foreColor = obj.foreColor;
			this.lineColor = obj.lineColor;
			this.lineWidth = obj.lineWidth;
			this.lineStyle = obj.lineStyle;
			this.fillPattern = obj.fillPattern;
			this.lineJoin = obj.lineJoin;
			this.lineCap = obj.lineCap;
			this.fontName = obj.fontName;
			this.fontStyle = obj.fontStyle;
			this.fontSize = obj.fontSize;
			this.textColor = obj.textColor;
			this.textStrokeColor = obj.textStrokeColor;
			this.textRaise = obj.textRaise;
			this.charSpace = obj.charSpace;
			this.wordSpace = obj.wordSpace;
			this.hScale = obj.hScale;
			this.intel = obj.intel;
			this.txtRendering = obj.txtRendering;
			this.txtAngle = obj.txtAngle;
			this.txtScaleX = obj.txtScaleX;
			this.txtScaleY = obj.txtScaleY;
			this.baseLine = obj.baseLine;
			this.fixedPitch = obj.fixedPitch;
		}
		/// <summary>
		/// 背景色
		/// </summary>
		public Color BackColor{
			get { return backColor; }
			set { backColor = value; }
		}
		/// <summary>
		/// フォアカラー
		/// </summary>
		public Color ForeColor{
			get { return foreColor; }
			set { foreColor = value; }
		}
		/// <summary>
		/// 描画カラー
		/// </summary>
		public Color LineColor{
			get { return lineColor; }
			set { lineColor = value; }
		}
		/// <summary>
		/// 線の太さ
		/// </summary>
		public int LineWidth{
			get { return lineWidth; }
			set { lineWidth = value; }
		}
		/// <summary>
		/// ペンスタイル
		/// </summary>
		public EmLineStyle LineStyle{
			get { return lineStyle; }
			set { lineStyle = value; }
		}
		/// <summary>
		/// 塗りつぶしパターン
		/// </summary>
		public int FillPattern{
			get { return fillPattern; }
			set { fillPattern = value; }
		}
		/// <summary>
		/// 線色・文字色
		/// </summary>
		public Color StrokeColor{
			get { return strokeColor; }
			set { strokeColor = value; }
		}
		/// <summary>
		/// 非線色
		/// </summary>
		public Color UnstrokeColor{
			get { return unstrokeColor; }
			set { unstrokeColor = value; }
		}
		/// <summary>
		/// 文字色
		/// </summary>
		public Color TextColor{
			get { return textColor; }
			set { textColor = value; }
		}
		/// <summary>
		/// ストローク色
		/// </summary>
		public Color TextStrokeColor{
			get { return textStrokeColor; }
			set { textStrokeColor = value; }
		}
		/// <summary>
		/// 線の連結部分の形状
		/// </summary>
		public int LineJoin{
			get { return lineJoin; }
			set { lineJoin = value; }
		}
		/// <summary>
		/// 線端の形状
		/// </summary>
		public int LineCap{
			get { return lineCap; }
			set { lineCap = value; }
		}
		/// <summary>
		/// ベースラインの傾き
		/// </summary>
		public int BaseLine{
			get { return baseLine; }
			set { baseLine = value; }
		}
		/// <summary>
		/// フォント名
		/// </summary>
		public string FontName{
			get { return fontName; }
			set { fontName = value; }
		}
		/// <summary>
		/// フォントの書式
		/// </summary>
		public int FontStyle{
			get { return fontStyle; }
			set { fontStyle = value; }
		}
		/// <summary>
		/// フォントサイズ
		/// </summary>
		public int FontSize{
			get { return fontSize; }
			set { fontSize = value; }
		}
		/// <summary>
		/// フォントのベースラインからの高さ
		/// </summary>
		public int TextRaise{
			get { return textRaise; }
			set { textRaise = value; }
		}
		/// <summary>
		/// 文字間隔
		/// </summary>
		public int CharSpace{
			get { return charSpace; }
			set { charSpace = value; }
		}
		/// <summary>
		/// 単語間隔
		/// </summary>
		public int WordSpace{
			get { return wordSpace; }
			set { wordSpace = value; }
		}
		/// <summary>
		/// 文字ピッチの倍率
		/// </summary>
		public int HScale{
			get { return hScale; }
			set { hScale = value; }
		}
		/// <summary>
		/// グラフィック要素を埋め込むかどうか
		/// </summary>
		public int  Intel{
			get { return intel; }
			set { intel = value; }
		}
		/// <summary>
		/// 文字の描画モード
		/// </summary>
		public EmPdfTextRendering TxtRendering{
			get { return txtRendering; }
			set { txtRendering = value; }
		}
		/// <summary>
		/// 文字の描画角度
		/// </summary>
		public EmAngle TxtAngle{
			get { return txtAngle; }
			set { txtAngle = value; }
		}
		/// <summary>
		/// 文字の横スケール
		/// </summary>
		public int TxtScaleX{
			get { return txtScaleX; }
			set { txtScaleX = value; }
		}
		/// <summary>
		/// 文字の縦スケール
		/// </summary>
		public int TxtScaleY{
			get { return txtScaleY; }
			set { txtScaleY = value; }
		}
		/// <summary>
		/// 文字幅固定か変動か
		/// </summary>
		public bool FixedPitch{
			get { return fixedPitch; }
			set { fixedPitch = value; }
		}
	}
}
