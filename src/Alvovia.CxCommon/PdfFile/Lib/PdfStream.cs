/*
 * Writes one page's content stream, turning each drawing call into PDF operators as it happens.
 * BeginDraw opens the stream object through BeginStream, which PdfImage also uses, and resets the
 * drawing state. Each drawing method checks the drawing flag, converts caller coordinates with Pt
 * and Py, and writes through Op. EndDraw closes any unmatched q, ends the stream, finishes the
 * object and lets PageResource finish its own work. Fonts, images and fill patterns are requested
 * from control.PageResource by name. ctm mirrors every cm written, so gradations can be positioned
 * in the page's default space.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.Text;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページコンテンツストリームクラス
	/// </summary>
	/// <remarks>
	/// BeginDraw から EndDraw までの描画命令を、そのままストリームオブジェクトとして書き出します。
	/// 座標は呼出し側の単位 (PdfControl.Unit) で、用紙の左上を原点に下向きが正です。
	/// 各描画命令で用紙の高さを使って PDF の座標 (左下原点・ポイント) にし、
	/// DrawScale・SetOffset・MoveCTM・RotateCTM は変換行列 (cm) として重ねます。
	/// 描画の状態 (色・線・文字) は GraphicsData に持ち、GraphicStack / GraphicPop で q / Q と一緒に退避・復元します。
	/// </remarks>
	internal class PdfStream : PdfObject
	{
		/// <summary>塗りつぶしなし</summary>
		public const int PATTERN_NONE = 0;
		/// <summary>前景色で塗りつぶし</summary>
		public const int PATTERN_SOLID = 1;
		/// <summary>背景色で塗りつぶし</summary>
		public const int PATTERN_BACK = 13;
		/// <summary>斜め十字</summary>
		public const int PATTERN_DIAGCROSS = 14;
		/// <summary>グラデーションの先頭</summary>
		public const int PATTERN_GRADATION = 100;

		private CPage page;
		/// <summary>
		/// Indirect length object created by BeginStream; EndDraw needs it to close the stream.
		/// </summary>
		private StreamLength length;
		/// <summary>
		/// True only between a successful BeginDraw and EndDraw; drawing calls return NotDraw or do
		/// nothing outside that span.
		/// </summary>
		private bool drawing;
		private GraphicsData gd = new GraphicsData();
		/// <summary>
		/// Product of every cm written since BeginDraw, in PDF order a b c d e f; Cm updates it and
		/// GraphicPop restores it.
		/// </summary>
		private double[] ctm = { 1, 0, 0, 1, 0, 0 };
		/// <summary>
		/// Each entry is an object[] holding a GraphicsData copy and a ctm copy, pushed by
		/// GraphicStack in step with q.
		/// </summary>
		private Stack stack = new Stack();
		/// <summary>
		/// When false, closed shapes are only filled; open arcs and polylines still get a line.
		/// </summary>
		private bool frame = true;
		private EmArcType arcType = EmArcType.Arc;
		private EmPolyType polyType = EmPolyType.Lines;

		public PdfStream(PdfControl control, CPage page) : base(control)
		{
			this.page = page;
		}

		/// <summary>
		/// 描画しないまま文書を閉じる場合は、空のストリームを出力する
		/// </summary>
		public override EmPdfError Write()
		{
			// An unknown address means BeginDraw never ran, so an empty stream is written and the
			// object still exists.
			if (GetAddress() == PdfWriter.UNKNOWN_ADDRESS)
			{
				BeginDraw(false);
				EndDraw();
			}
			return EmPdfError.NoError;
		}

		#region ストリームオブジェクトの出力

		/// <summary>
		/// ストリーム辞書の /Length (と圧縮時の /Filter) を書いて辞書を閉じ、stream の後で暗号化・圧縮を始める
		/// </summary>
		/// <remarks>長さは書き終えるまで分からないので StreamLength の間接参照にします。</remarks>
		internal static StreamLength BeginStream(PdfControl control, long objectNo, bool compress)
		{
			PdfWriter writer = control.Writer;
			StreamLength length = new StreamLength(control);
			// The length is written by reference, e.g. "/Length 12 0 R" when the length object is
			// number 12, because the byte count is only known after endstream.
			writer.Write("/Length " + length.GetObjectNo() + " 0 R");
			if (compress)
			{
				writer.Write(" /Filter /FlateDecode");
			}
			writer.Write(" >>");
			writer.WriteEOL();
			writer.Write("stream");
			writer.WriteEOL();
			// The start is marked before encryption or compression begins. EndStream ends both
			// first and only then calls length.EndStream, so the measured span covers exactly the
			// stream bytes.
			length.StartStream();
			if (control.Crypto)
			{
				byte[] key = null;
				int keyLength = 0;
				// The key is derived for this object number and generation 0, the same key Crypto
				// uses for the palette string in PdfImage.
				control.GetCryptoKey(ref key, ref keyLength, objectNo, 0);
				writer.BeginCrypto(key, keyLength);
			}
			if (compress)
			{
				writer.BeginCompression();
			}
			return length;
		}

		/// <summary>
		/// 圧縮・暗号化を終えて endstream を書く
		/// </summary>
		internal static void EndStream(PdfControl control, StreamLength length, bool compress)
		{
			PdfWriter writer = control.Writer;
			// Compression ends before encryption, the reverse of BeginStream's order, so the two
			// layers nest.
			if (compress)
			{
				writer.EndCompression();
			}
			if (control.Crypto)
			{
				writer.EndCrypto();
			}
			length.EndStream();
			writer.WriteEOL();
			writer.Write("endstream");
			writer.WriteEOL();
		}

		#endregion

		/// <summary>
		/// 塗りつぶしパターンを内部番号に変換する
		/// </summary>
		/// <remarks>
		/// 0:なし 1:前景色 2〜7:網掛け 8〜12:斜線・十字 13:背景色 14:斜め十字 100〜121:グラデーション
		/// (13 は背景色の塗りつぶしに使うため、斜め十字は 14 にします)
		/// </remarks>
		public static int ConvertFillPattern(EmFillPattern pattern)
		{
			// Only None, Solid and Diagcross are remapped. Every other value passes through as its
			// enum number, so a gradation enum value must already fall in the 100+ range that
			// BeginFill checks.
			switch (pattern)
			{
				case EmFillPattern.None:
					return PATTERN_NONE;
				case EmFillPattern.Solid:
					return PATTERN_SOLID;
				case EmFillPattern.Diagcross:
					return PATTERN_DIAGCROSS;
				default:
					return (int)pattern;
			}
		}

		#region 描画の開始・終了、状態の退避

		/// <summary>
		/// 描画開始 (ストリームオブジェクトを書き始める)
		/// </summary>
		/// <param name="flag">true なら用紙の範囲でクリッピングする</param>
		public void BeginDraw(bool flag)
		{
			// A page stream is written once; a second BeginDraw, or one after Write produced an
			// empty stream, is ignored.
			if (drawing || GetAddress() != PdfWriter.UNKNOWN_ADDRESS)
			{
				return;
			}
			// On failure drawing stays false, so every later drawing call reports NotDraw.
			if (WriteStart() != EmPdfError.NoError)
			{
				return;
			}
			// Opens the stream dictionary; BeginStream adds /Length and the optional /Filter and
			// closes it.
			writer.Write("<< ");
			length = BeginStream(control, objectNo, control.Compress);
			drawing = true;
			// State is reset per stream, so settings made before BeginDraw are discarded.
			gd = new GraphicsData();
			ctm = new double[] { 1, 0, 0, 1, 0, 0 };
			stack.Clear();
			if (flag)
			{
				// The clip rectangle covers the paper from the PDF origin at the lower left, sized
				// in points; "W n" clips without painting.
				Op("0 0 " + N(In2Point((int)page.PaperWidth)) + " " + N(In2Point((int)page.PaperHeight)) + " re W n");
			}
		}

		/// <summary>
		/// 描画終了 (ストリームを閉じ、このページで使った画像を出力する)
		/// </summary>
		public void EndDraw()
		{
			if (!drawing)
			{
				return;
			}
			// Pops any GraphicStack left open, so every q written is matched by a Q before
			// endstream.
			while (stack.Count > 0)
			{
				GraphicPop();
			}
			drawing = false;
			EndStream(control, length, control.Compress);
			WriteEnd();
			// Runs after WriteEnd, so anything it writes goes after this content object instead of
			// inside it.
			control.PageResource.EndDraw();
		}

		/// <summary>
		/// 描画状態の退避 (q)
		/// </summary>
		public void GraphicStack()
		{
			if (!drawing)
			{
				return;
			}
			Op("q");
			// The copies let later setters change gd and ctm without touching the saved state.
			GraphicsData saved = new GraphicsData(gd);
			stack.Push(new object[] { saved, ctm.Clone() });
		}

		/// <summary>
		/// 描画状態の復元 (Q)
		/// </summary>
		public void GraphicPop()
		{
			if (!drawing || stack.Count == 0)
			{
				return;
			}
			// Q restores the PDF side; restoring gd and ctm below keeps the C# copy in step, which
			// matters for later stroke and gradation output.
			Op("Q");
			object[] saved = (object[])stack.Pop();
			gd = (GraphicsData)saved[0];
			ctm = (double[])saved[1];
		}

		#endregion

		#region 座標変換

		/// <summary>
		/// 描画倍率 (パーセント) を用紙の左上を中心に掛ける
		/// </summary>
		public void DrawScale(int scale)
		{
			double s = scale / 100.0;
			double h = In2Point((int)page.PaperHeight);
			// Scaling about the top-left means the top edge y = h must stay put: s·h + h(1−s) = h.
			// For scale 50 and h = 842 this writes "0.5 0 0 0.5 0 421 cm".
			Cm(s, 0, 0, s, 0, h * (1 - s));
		}

		/// <summary>
		/// 描画位置をずらす (下向きが正)
		/// </summary>
		public void SetOffset(long x, long y)
		{
			// The y offset is negated because caller y grows downward while PDF y grows upward.
			Cm(1, 0, 0, 1, Pt(x), -Pt(y));
		}

		/// <summary>
		/// 現在の座標系を平行移動する (回転後の座標系で、上向きが正)
		/// </summary>
		public void MoveCTM(long x, long y)
		{
			// Unlike SetOffset, y is not negated, so positive y moves up in the current, possibly
			// rotated, axes.
			Cm(1, 0, 0, 1, Pt(x), Pt(y));
		}

		/// <summary>
		/// 現在の座標系を原点の周りに回転する (1/100 度、反時計回りが正)
		/// </summary>
		public void RotateCTM(int angle)
		{
			double rad = angle / 100.0 * Math.PI / 180.0;
			// Rounding to 9 places makes quarter turns exact. angle 9000 gives cos 0 and sin 1, so
			// "0 1 -1 0 0 0 cm" is written and ctm holds no tiny residue such as 6e-17.
			double cos = Math.Round(Math.Cos(rad), 9);
			double sin = Math.Round(Math.Sin(rad), 9);
			Cm(cos, sin, -sin, cos, 0, 0);
		}

		/// <summary>
		/// 用紙の高さ (呼出し側の単位)
		/// </summary>
		public long GetPaperHeight()
		{
			return control.In2out((int)page.PaperHeight);
		}

		private void Cm(double a, double b, double c, double d, double e, double f)
		{
			if (!drawing)
			{
				return;
			}
			// PDF's cm premultiplies the current matrix, so the new ctm is [a b c d e f] × old;
			// the products below follow that order.
			Op(N(a) + " " + N(b) + " " + N(c) + " " + N(d) + " " + N(e) + " " + N(f) + " cm");
			double[] m = ctm;
			ctm = new double[] {
				a * m[0] + b * m[2], a * m[1] + b * m[3],
				c * m[0] + d * m[2], c * m[1] + d * m[3],
				e * m[0] + f * m[2] + m[4], e * m[1] + f * m[3] + m[5] };
		}

		/// <summary>
		/// 長さ (呼出し側の単位) をポイントにする
		/// </summary>
		private double Pt(long value)
		{
			// Converts caller units to internal units with Out2in, then to points.
			return In2Point(control.Out2in((int)value));
		}

		/// <summary>
		/// Y座標 (呼出し側の単位、上から下) を PDF のY座標 (ポイント、下から上) にする
		/// </summary>
		private double Py(long y)
		{
			// Flips about the paper height, so y = 0 maps to the top edge in points.
			return In2Point((int)(page.PaperHeight - control.Out2in((int)y)));
		}

		#endregion

		#region 図形

		public EmPdfError DrawBox(Rectangle rect)
		{
			return DrawBox(rect.X, rect.Y, rect.Width, rect.Height, 0);
		}

		public EmPdfError DrawBox(int x, int y, int w, int h)
		{
			return DrawBox(x, y, w, h, 0);
		}

		/// <summary>
		/// 四角形 (roundSize が 0 でなければ角丸)
		/// </summary>
		public EmPdfError DrawBox(int x, int y, int w, int h, uint roundSize)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			// Fill bounds use caller coordinates; they only matter when the fill is a gradation.
			bool fill = BeginFill(x, y, x + w, y + h);
			bool stroke = frame && BeginStroke();
			// Min and max make negative widths or heights draw the same box as their positive
			// counterparts.
			double left = Pt(Math.Min(x, x + w));
			double right = Pt(Math.Max(x, x + w));
			double bottom = Py(Math.Max(y, y + h));
			double top = Py(Math.Min(y, y + h));
			// The radius is capped at half the shorter side. For a 100 × 40 pt box with roundSize
			// 30 pt, r becomes 20, so the short sides become full semicircles.
			double r = Math.Min(Pt(roundSize), Math.Min(right - left, top - bottom) / 2);
			if (roundSize == 0 || r <= 0)
			{
				Op(N(left) + " " + N(bottom) + " " + N(right - left) + " " + N(top - bottom) + " re");
			}
			else
			{
				// The path starts on the bottom edge and runs counter-clockwise in PDF space. Each
				// corner is a 90° arc joined by moveTo = false, so the straight edges come from
				// the implicit line to each arc's start.
				Op(N(left + r) + " " + N(bottom) + " m");
				AppendArc(right - r, bottom + r, r, r, 0, 270, 90, false);
				AppendArc(right - r, top - r, r, r, 0, 0, 90, false);
				AppendArc(left + r, top - r, r, r, 0, 90, 90, false);
				AppendArc(left + r, bottom + r, r, r, 0, 180, 90, false);
				Op("h");
			}
			Paint(fill, stroke);
			return EmPdfError.NoError;
		}

		public EmPdfError DrawCircle(int cx, int cy, int rx, int ry)
		{
			return DrawCircle(cx, cy, rx, ry, 0);
		}

		/// <summary>
		/// 楕円 (angle: 1/100 度、反時計回りに回転)
		/// </summary>
		public EmPdfError DrawCircle(int cx, int cy, int rx, int ry, int angle)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			bool fill = BeginFill(cx - rx, cy - ry, cx + rx, cy + ry);
			bool stroke = frame && BeginStroke();
			// A 360° sweep yields four Bézier segments, and the ellipse's rotation is converted
			// from hundredths of a degree.
			AppendArc(Pt(cx), Py(cy), Pt(rx), Pt(ry), angle / 100.0, 0, 360, true);
			Op("h");
			Paint(fill, stroke);
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 円弧 (角度は 1/100 度)
		/// </summary>
		/// <remarks>
		/// 用紙の座標 (下向きが正) で終了角度から時計回りに開始角度まで描きます (PdfDraw の多角形による円弧と同じ向き)。
		/// 種別 (SetArcType) が弦なら両端を結び、扇形なら中心を通って閉じます。
		/// </remarks>
		public EmPdfError DrawArc(int cx, int cy, int rx, int ry, int startAngle, int endAngle)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			double end = endAngle / 100.0;
			// Example: startAngle 9000 and endAngle 0 give end 0 and sweep 90. AppendArc then runs
			// from PDF angle 0 to −90, down the page from the right-hand point. Equal angles give
			// sweep 0, which becomes 360, a full ellipse.
			double sweep = startAngle / 100.0 - end;
			if (sweep <= 0)
			{
				sweep += 360;
			}
			bool closed = arcType != EmArcType.Arc;
			bool fill = closed && BeginFill(cx - rx, cy - ry, cx + rx, cy + ry);
			// An open arc is always stroked, whatever frame says, since otherwise nothing would
			// show.
			bool stroke = (frame || !closed) && BeginStroke();
			AppendArc(Pt(cx), Py(cy), Pt(rx), Pt(ry), 0, -end, -sweep, true);
			if (arcType == EmArcType.Pie)
			{
				// A pie returns to the centre before "h" closes back to the arc's start; a chord
				// closes directly.
				Op(N(Pt(cx)) + " " + N(Py(cy)) + " l");
			}
			if (closed)
			{
				Op("h");
			}
			Paint(fill, stroke);
			return EmPdfError.NoError;
		}

		public EmPdfError DrawLine(Point st, Point ed)
		{
			return DrawLine(st.X, st.Y, ed.X, ed.Y);
		}

		/// <summary>
		/// 直線
		/// </summary>
		public EmPdfError DrawLine(int x1, int y1, int x2, int y2)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			// If BeginStroke returns false no path is written at all.
			if (BeginStroke())
			{
				Op(N(Pt(x1)) + " " + N(Py(y1)) + " m " + N(Pt(x2)) + " " + N(Py(y2)) + " l S");
			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 多角形・折れ線 (種別は SetPolyType。多角形と閉じた曲線だけ閉じて塗りつぶす)
		/// </summary>
		public EmPdfError DrawPolygon(Point[] points, long count)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			// Fewer than two points cannot form a path and are accepted as a no-op.
			if (count < 2)
			{
				return EmPdfError.NoError;
			}
			// The bounding box only feeds BeginFill's gradation placement.
			int minX = int.MaxValue, minY = int.MaxValue, maxX = int.MinValue, maxY = int.MinValue;
			for (int i = 0; i < count; i++)
			{
				minX = Math.Min(minX, points[i].X);
				minY = Math.Min(minY, points[i].Y);
				maxX = Math.Max(maxX, points[i].X);
				maxY = Math.Max(maxY, points[i].Y);
			}
			bool closed = polyType == EmPolyType.Polygon || polyType == EmPolyType.CloseCurve;
			bool fill = closed && BeginFill(minX, minY, maxX, maxY);
			bool stroke = (frame || !closed) && BeginStroke();
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < count; i++)
			{
				// The first point starts the subpath with "m" and every later point adds a segment
				// with "l".
				sb.Append(N(Pt(points[i].X))).Append(' ').Append(N(Py(points[i].Y))).Append(i == 0 ? " m " : " l ");
			}
			if (closed)
			{
				sb.Append('h');
			}
			Op(sb.ToString());
			Paint(fill, stroke);
			return EmPdfError.NoError;
		}

		/// <summary>
		/// クリッピング (GraphicPop まで有効)
		/// </summary>
		public void DrawClippingRect(Rectangle rect)
		{
			DrawClippingRect(rect.X, rect.Y, rect.Width, rect.Height);
		}

		public void DrawClippingRect(int x, int y, int w, int h)
		{
			if (!drawing)
			{
				return;
			}
			// PDF rectangles start at the lower-left corner, hence y + h converted with Py. The
			// clip only ends at the enclosing Q.
			Op(N(Pt(x)) + " " + N(Py(y + h)) + " " + N(Pt(w)) + " " + N(Pt(h)) + " re W n");
		}

		/// <summary>
		/// 中心 (cx, cy)・半径 (rx, ry) の楕円を rotation 度回した上の、start 度から sweep 度分の弧をベジェ曲線で追加する
		/// (PDF の座標、ポイント、反時計回りが正)
		/// </summary>
		private void AppendArc(double cx, double cy, double rx, double ry, double rotation, double start, double sweep, bool moveTo)
		{
			// The epsilon keeps exactly 90° from rounding up to two segments; each segment spans
			// at most 90°.
			int segments = (int)Math.Ceiling(Math.Abs(sweep) / 90.0 - 1e-9);
			if (segments < 1)
			{
				segments = 1;
			}
			double step = sweep / segments * Math.PI / 180.0;
			double rot = rotation * Math.PI / 180.0;
			// k = 4/3·tan(θ/4) is the usual cubic approximation factor for a circular arc; for θ =
			// 90° it is about 0.5523.
			double k = 4.0 / 3.0 * Math.Tan(step / 4);
			double t = start * Math.PI / 180.0;
			StringBuilder sb = new StringBuilder();
			double[] p0 = EllipsePoint(cx, cy, rx, ry, rot, t, 0);
			// With moveTo false the arc joins the current subpath with a line, which DrawBox
			// relies on between corners.
			sb.Append(N(p0[0])).Append(' ').Append(N(p0[1])).Append(moveTo ? " m " : " l ");
			for (int i = 0; i < segments; i++)
			{
				double t1 = t + step;
				double[] a = EllipsePoint(cx, cy, rx, ry, rot, t, k);
				double[] b = EllipsePoint(cx, cy, rx, ry, rot, t1, -k);
				double[] p = EllipsePoint(cx, cy, rx, ry, rot, t1, 0);
				sb.Append(N(a[0])).Append(' ').Append(N(a[1])).Append(' ').Append(N(b[0])).Append(' ').Append(N(b[1]))
					.Append(' ').Append(N(p[0])).Append(' ').Append(N(p[1])).Append(" c ");
				t = t1;
			}
			Op(sb.ToString());
		}

		/// <summary>
		/// 楕円上の点 (tangent が 0 以外なら、その点から接線方向に tangent 倍進んだベジェの制御点)
		/// </summary>
		private static double[] EllipsePoint(double cx, double cy, double rx, double ry, double rot, double t, double tangent)
		{
			// (−sin t, cos t) is the tangent of the unit circle at t. Adding tangent × k gives the
			// first control point, and −k gives the second one, before the point at t1.
			double x = rx * (Math.Cos(t) - tangent * Math.Sin(t));
			double y = ry * (Math.Sin(t) + tangent * Math.Cos(t));
			return new double[] {
				cx + x * Math.Cos(rot) - y * Math.Sin(rot),
				cy + x * Math.Sin(rot) + y * Math.Cos(rot) };
		}

		/// <summary>
		/// 塗りと線の指定でパスを描く
		/// </summary>
		private void Paint(bool fill, bool stroke)
		{
			// "n" ends the path without painting, which is still needed so the next shape does not
			// extend it.
			Op(fill ? (stroke ? "B" : "f") : (stroke ? "S" : "n"));
		}

		/// <summary>
		/// 線の色・太さ・種類を出力する (線種がなしなら false)
		/// </summary>
		private bool BeginStroke()
		{
			// A fully transparent colour paints nothing, as with a GDI+ pen.
			if (gd.LineStyle == EmLineStyle.None || gd.LineColor.A == 0)
			{
				return false;
			}
			double width = In2Point(gd.LineWidth);
			// Dash lengths follow the line width as GDI+ pens do; with round or square caps each
			// dash grows by the width, so the gaps are widened by the same amount.
			double unit = Math.Max(width, 1.0);
			double capWidth = (gd.LineCap == 0) ? 0 : width;
			string dash;
			switch (gd.LineStyle)
			{
				case EmLineStyle.Dash:
					dash = Dash(unit, capWidth, 3, 1);
					break;
				case EmLineStyle.Dot:
					dash = Dash(unit, capWidth, 1, 1);
					break;
				case EmLineStyle.DashDot:
					dash = Dash(unit, capWidth, 3, 1, 1, 1);
					break;
				case EmLineStyle.DashDotDot:
					dash = Dash(unit, capWidth, 3, 1, 1, 1, 1, 1);
					break;
				default:
					dash = "[]";
					break;
			}
			// Writes stroke colour, width, cap, join and the dash array with phase 0; "[]" means a
			// solid line.
			Op(ToRgb(gd.LineColor) + " RG " + N(width) + " w " + gd.LineCap + " J " + gd.LineJoin + " j " + dash + " 0 d");
			return true;
		}

		private static string Dash(double unit, double capWidth, params int[] pattern)
		{
			StringBuilder sb = new StringBuilder("[");
			for (int i = 0; i < pattern.Length; i++)
			{
				// Even entries are dashes and shrink by the cap width, odd entries are gaps and
				// grow by it. With width 2 and round caps, Dash(2, 2, 3, 1) gives [4 4].
				double length = pattern[i] * unit + ((i % 2 == 0) ? -capWidth : capWidth);
				// The 0.01 floor keeps a dot from becoming 0. With width 2 and round caps a Dot
				// would otherwise be 1·2 − 2 = 0.
				sb.Append(N(Math.Max(length, 0.01))).Append(i < pattern.Length - 1 ? " " : "]");
			}
			return sb.ToString();
		}

		/// <summary>
		/// 塗りつぶしの色またはパターンを出力する (塗りつぶさないなら false)
		/// </summary>
		/// <param name="x1">図形の範囲 (グラデーションの位置に使う)</param>
		private bool BeginFill(long x1, long y1, long x2, long y2)
		{
			int pattern = gd.FillPattern;
			// A fully transparent colour paints nothing, as with a GDI+ brush.
			Color color = (pattern == PATTERN_BACK) ? gd.BackColor : gd.ForeColor;
			// Gradations skip this check because they draw both colours.
			if (color.A == 0 && pattern < PATTERN_GRADATION)
			{
				return false;
			}
			if (pattern == PATTERN_SOLID)
			{
				Op(ToRgb(gd.ForeColor) + " rg");
			}
			else if (pattern == PATTERN_BACK)
			{
				Op(ToRgb(gd.BackColor) + " rg");
			}
			else if ((pattern >= 2 && pattern <= 12) || pattern == PATTERN_DIAGCROSS)
			{
				string name = control.PageResource.GetPatternResName(pattern);
				// Hatch patterns 2–12 and 14 come from PageResource and are selected under /Cs0
				// with the foreground colour as their colour values.
				Op("/Cs0 cs " + ToRgb(gd.ForeColor) + " /" + name + " scn");
			}
			else if (pattern >= PATTERN_GRADATION && pattern <= (int)EmFillPattern.GradationCenterBox2)
			{
				// The bounds are normalised first, so the gradation follows the shape however its
				// corners were passed.
				GradationData data = CreateGradationData(pattern - PATTERN_GRADATION, Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2));
				Op("/Pattern cs /" + control.PageResource.GetPatternResName(pattern, data) + " scn");
			}
			else
			{
				// This covers PATTERN_NONE and any number outside the ranges above.
				return false;
			}
			return true;
		}

		/// <summary>
		/// グラデーションの始点・終点をページの既定座標系で求める
		/// </summary>
		/// <remarks>
		/// 種別は4つずつ 縦・横・右上がり・右下がり (1:前景→背景 2:背景→前景 3:前景→背景→前景 4:背景→前景→背景)、
		/// 角から (左上・右上・左下・右下)、中央から (1:前景→背景 2:背景→前景) の順です。
		/// </remarks>
		private GradationData CreateGradationData(int type, long left, long top, long right, long bottom)
		{
			int family = type / 4;
			int variant = type % 4;
			long midX = (left + right) / 2;
			long midY = (top + bottom) / 2;
			// Corner pairs in order: left-top, right-top, left-bottom, right-bottom.
			long[] corner = { left, top, right, top, left, bottom, right, bottom };
			long[] line;
			switch (family)
			{
				case 0:
					line = new long[] { left, midY, right, midY };
					break;
				case 1:
					line = new long[] { midX, top, midX, bottom };
					break;
				case 2:
					line = new long[] { left, top, right, bottom };
					break;
				case 3:
					line = new long[] { left, bottom, right, top };
					break;
				case 4:
					// The start is corner variant and the end is the opposite corner. Type 17
					// gives family 4 and variant 1, running from right-top (corner[2], corner[3])
					// to left-bottom (corner[4], corner[5]).
					line = new long[] { corner[variant * 2], corner[variant * 2 + 1], corner[6 - variant * 2], corner[7 - variant * 2] };
					break;
				default:
					// The centre family runs from the middle to the bottom-right corner.
					line = new long[] { midX, midY, right, bottom };
					break;
			}
			GradationDrawData d = new GradationDrawData();
			// The ends are mapped through ctm so the shading lines up with the shape after scale,
			// offset or rotation.
			double[] start = ToPage(Pt(line[0]), Py(line[1]));
			double[] end = ToPage(Pt(line[2]), Py(line[3]));
			d.dStartX = start[0];
			d.dStartY = start[1];
			d.dEndX = end[0];
			d.dEndY = end[1];
			// Families 0–3 swap colours for odd variants; the centre family swaps for variant 1.
			// The corner family never swaps.
			bool reverse = family < 4 ? (variant % 2 == 1) : (family == 5 && variant == 1);
			d.clFrom = reverse ? gd.BackColor : gd.ForeColor;
			d.clTo = reverse ? gd.ForeColor : gd.BackColor;
			// The flags are true for the corner and centre families, and for variants 2 and 3 of
			// families 0–3.
			return new GradationData(d, family >= 4, family < 4 && variant >= 2);
		}

		/// <summary>
		/// 現在の座標系の点をページの既定座標系にする
		/// </summary>
		private double[] ToPage(double x, double y)
		{
			return new double[] { x * ctm[0] + y * ctm[2] + ctm[4], x * ctm[1] + y * ctm[3] + ctm[5] };
		}

		#endregion

		#region 画像

		/// <summary>
		/// 画像を (x, y) から幅 w・高さ h に描く
		/// </summary>
		public EmPdfError DrawImage(string fileName, int x, int y, int w, int h)
		{
			if (!drawing)
			{
				return EmPdfError.NotDraw;
			}
			PdfImage image = control.PageResource.GetImage(fileName, w, h);
			if (image == null)
			{
				return EmPdfError.ImageOpenFile;
			}
			// The cm maps the image's unit square to w × h with its lower-left at (x, y + h). The
			// surrounding q/Q keeps that matrix out of the tracked ctm.
			Op("q " + N(Pt(w)) + " 0 0 " + N(Pt(h)) + " " + N(Pt(x)) + " " + N(Py(y + h)) + " cm /" + image.GetResName() + " Do Q");
			return EmPdfError.NoError;
		}

		#endregion

		#region 文字

		/// <summary>
		/// 文字列を (x, y) をベースラインの始点として描く
		/// </summary>
		public void DrawText(int x, int y, string text)
		{
			if (!drawing || string.IsNullOrEmpty(text))
			{
				return;
			}
			PdfFont font = control.PageResource.GetFont(gd.FontName, gd.FontStyle, gd.FixedPitch);
			// TxtAngle is taken as a count of quarter turns. Rounding cos and sin makes them
			// exactly 0 or ±1.
			double rad = (int)gd.TxtAngle * Math.PI / 2;
			double cos = Math.Round(Math.Cos(rad));
			double sin = Math.Round(Math.Sin(rad));
			// 10000 means 100%, so 5000 halves the width.
			double sx = gd.TxtScaleX / 10000.0;
			double sy = gd.TxtScaleY / 10000.0;
			// Font size is in hundredths of a point. The fill colour, stroke colour and line width
			// are all set so every rendering mode in Tr has what it needs.
			Op("BT /" + font.GetResName() + " " + N(gd.FontSize / 100.0) + " Tf " + (int)gd.TxtRendering + " Tr "
				+ ToRgb(gd.TextColor) + " rg " + ToRgb(gd.TextStrokeColor) + " RG " + N(In2Point(gd.LineWidth)) + " w "
				+ N(sx * cos) + " " + N(sx * sin) + " " + N(-sy * sin) + " " + N(sy * cos) + " " + N(Pt(x)) + " " + N(Py(y)) + " Tm");
			font.WriteText(writer, text);
			Op("ET");
		}

		/// <summary>
		/// 1語 (1文字) を描く
		/// </summary>
		public void DrawChar(int x, int y, string text)
		{
			DrawText(x, y, text);
		}

		/// <summary>
		/// 外字 (ベジェ曲線の字形データ) を pos をベースラインの始点として size の大きさに描く
		/// </summary>
		/// <param name="extraction">true なら輪郭を線で描く (文字の描画モードが塗りと線なら両方)</param>
		/// <param name="flag">縦書き用フォントから取った字形 (字形は縦書きの形のまま描く)</param>
		public void DrawExtChar(Point pos, Size size, Glyph glyph, bool extraction, bool flag)
		{
			if (!drawing || glyph == null || glyph.Data == null || glyph.Width == 0 || glyph.Height == 0)
			{
				return;
			}
			// The scales map glyph units onto the requested size in points. Width or height 0 was
			// rejected above to avoid dividing by zero.
			double scaleX = Pt(size.Width) / glyph.Width;
			double scaleY = Pt(size.Height) / glyph.Height;
			double rad = (int)gd.TxtAngle * Math.PI / 2;
			// m is the affine matrix for AppendGlyphPoint: scale, quarter-turn rotation and
			// translation to the baseline start in PDF points.
			double[] m = { scaleX * Math.Round(Math.Cos(rad)), scaleX * Math.Round(Math.Sin(rad)),
				-scaleY * Math.Round(Math.Sin(rad)), scaleY * Math.Round(Math.Cos(rad)), Pt(pos.X), Py(pos.Y) };

			// q/Q keeps these colour and width settings from leaking into later drawing.
			StringBuilder sb = new StringBuilder("q ");
			sb.Append(ToRgb(gd.TextColor)).Append(" rg ").Append(ToRgb(gd.TextStrokeColor)).Append(" RG ")
				.Append(N(In2Point(gd.LineWidth))).Append(" w ");
			ConvBinBuffer buf = new ConvBinBuffer(glyph.Data);
			// Header: polygon count, polygon type, start point and two reserved shorts.
			buf.ReadInt();
			buf.ReadInt();
			buf.ReadInt();
			buf.ReadInt();
			buf.ReadShort();
			buf.ReadShort();
			// remain counts the bytes after the 20-byte header, and the loop stops once they are
			// used up.
			int remain = glyph.Data.Length - buf.Position;
			ArrayList curve = new ArrayList();
			// Each polygon is a TTPOLYGONHEADER (size, type, start point as FIXED x/y) followed by
			// TTPOLYCURVE records (type 1 = lines, otherwise cubic Bezier control points).
			while (remain > 0)
			{
				uint polygonSize = buf.ReadUInt();
				buf.ReadUInt();
				// Each FIXED value is read as a fraction ushort then an integer short, and only
				// the integer part is kept.
				buf.ReadUShort();
				int startX = buf.ReadShort();
				buf.ReadUShort();
				int startY = buf.ReadShort();
				// A zero size ends the glyph, so malformed trailing data stops the loop here.
				if (polygonSize == 0)
				{
					break;
				}
				remain -= 16;
				int polygonRemain = (int)polygonSize - 16;
				AppendGlyphPoint(sb, m, startX, startY, " m ");
				while (polygonRemain > 0)
				{
					int type = buf.ReadShort();
					int count = buf.ReadShort();
					for (int i = 0; i < count; i++)
					{
						buf.ReadUShort();
						int px = buf.ReadShort();
						buf.ReadUShort();
						int py = buf.ReadShort();
						if (type == 1)
						{
							// Pending curve points are flushed before a straight segment so the
							// outline keeps its order.
							FlushCurve(sb, m, curve);
							AppendGlyphPoint(sb, m, px, py, " l ");
						}
						else
						{
							curve.Add(new Point(px, py));
						}
					}
					// Each curve record is 4 bytes of type and count plus 8 bytes per point, i.e.
					// 12 + 8·(count − 1).
					int used = 12 + 8 * (count - 1);
					remain -= used;
					polygonRemain -= used;
				}
				// Curve points left at the end of a polygon are flushed before "h" closes the
				// contour.
				FlushCurve(sb, m, curve);
				sb.Append("h ");
			}
			// The fill uses the even-odd rule (f*, B*) so inner contours such as counters stay
			// hollow.
			sb.Append(extraction ? (gd.TxtRendering == EmPdfTextRendering.FillStroke ? "B*" : "S") : "f*").Append(" Q");
			Op(sb.ToString());
		}

		/// <summary>
		/// たまったベジェの制御点を3点ずつ曲線にする (余りは直線)
		/// </summary>
		private static void FlushCurve(StringBuilder sb, double[] m, ArrayList curve)
		{
			int i = 0;
			// Points are consumed three at a time as the operands of "c". With 5 points, one curve
			// is written and the last 2 become lines.
			for (; i + 2 < curve.Count; i += 3)
			{
				for (int j = 0; j < 3; j++)
				{
					Point p = (Point)curve[i + j];
					AppendGlyphPoint(sb, m, p.X, p.Y, j == 2 ? " c " : " ");
				}
			}
			for (; i < curve.Count; i++)
			{
				Point p = (Point)curve[i];
				AppendGlyphPoint(sb, m, p.X, p.Y, " l ");
			}
			curve.Clear();
		}

		private static void AppendGlyphPoint(StringBuilder sb, double[] m, int x, int y, string op)
		{
			// Applies the affine matrix m to a glyph-unit point, giving PDF points.
			sb.Append(N(x * m[0] + y * m[2] + m[4])).Append(' ').Append(N(x * m[1] + y * m[3] + m[5])).Append(op);
		}

		/// <summary>
		/// フォント設定 (size: 1/100 ポイント)
		/// </summary>
		public void SetFont(string fontName, int style, int size, bool fixedPitch)
		{
			gd.FontName = fontName;
			gd.FontStyle = style;
			gd.FontSize = size;
			gd.FixedPitch = fixedPitch;
			// The result is discarded; the call only makes PageResource prepare the font before
			// text is drawn.
			control.PageResource.GetFont(fontName, style, fixedPitch);
		}

		/// <summary>
		/// 作成済みのフォントを探す (なければ null)
		/// </summary>
		public PdfFont FindFont(string fontName, int style)
		{
			return control.PageResource.FindFont(fontName, style);
		}

		public void SetBaseLine(int v) { gd.BaseLine = v; }
		public void SetTextColor(Color c) { gd.TextColor = c; }
		public void SetTextStrokeColor(Color c) { gd.TextStrokeColor = c; }
		public void SetTextRotate(EmAngle a) { gd.TxtAngle = a; }

		/// <summary>文字の横の倍率 (10000 = 100%)</summary>
		public void SetTextScaleX(int v) { gd.TxtScaleX = v; }

		/// <summary>文字の縦の倍率 (10000 = 100%)</summary>
		public void SetTextScaleY(int v) { gd.TxtScaleY = v; }

		public void SetRenderingMode(EmPdfTextRendering mode) { gd.TxtRendering = mode; }

		#endregion

		#region 線・塗りつぶしの設定

		public void SetLineColor(Color c) { gd.LineColor = c; }
		public void SetLineStyle(EmLineStyle s) { gd.LineStyle = s; }

		/// <summary>線の太さ (呼出し側の単位)</summary>
		public void SetLineWidth(int w) { gd.LineWidth = control.Out2in(w); }

		/// <summary>既定の線の太さ (1ポイント)</summary>
		public void SetDefaultLineWidth() { gd.LineWidth = UnitConvert.Point1002twip1000(100); }

		/// <summary>線端 (0:切り落とし 1:丸 2:四角)</summary>
		public void SetLineCap(int cap) { gd.LineCap = cap; }

		/// <summary>線の連結 (0:マイター 1:丸 2:ベベル)</summary>
		public void SetLineJoin(int join) { gd.LineJoin = join; }

		public void SetForeColor(Color c) { gd.ForeColor = c; }
		public void SetBackColor(Color c) { gd.BackColor = c; }

		/// <summary>塗りつぶしパターン (ConvertFillPattern の内部番号)</summary>
		public void SetFillPattern(int pattern) { gd.FillPattern = pattern; }

		/// <summary>枠線を描くか</summary>
		public void SetFrame(bool frame) { this.frame = frame; }

		public void SetArcType(EmArcType t) { arcType = t; }
		public void SetPolyType(EmPolyType t) { polyType = t; }

		#endregion

		#region 出力の補助

		/// <summary>
		/// 描画命令を1行書く
		/// </summary>
		private void Op(string text)
		{
			// Each operator group goes on its own line.
			writer.Write(text);
			writer.WriteEOL();
		}

		/// <summary>
		/// 数値の文字列 (小数点以下3桁まで)
		/// </summary>
		internal static string N(double value)
		{
			// Invariant culture keeps '.' as the decimal point in every locale. "0.###" drops
			// trailing zeros: 3.0 becomes "3", 12.5 stays "12.5" and 0.12345 becomes "0.123".
			return Math.Round(value, 3).ToString("0.###", CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// 色の文字列 (R G B、0〜1)
		/// </summary>
		internal static string ToRgb(Color c)
		{
			// Each channel is scaled to 0–1, e.g. 255 becomes "1" and 128 becomes "0.502".
			return N(c.R / 255.0) + " " + N(c.G / 255.0) + " " + N(c.B / 255.0);
		}

		#endregion
	}
}
