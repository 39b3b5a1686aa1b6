/*
 * Writes a fill pattern object. A gradient set through SetGradationData is written as a shading
 * pattern dictionary, and every other type as an uncoloured tiling pattern whose stream draws one
 * tile. The tiling dictionary refers to the object number given to SetResource, so that call comes
 * before Write.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Text;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		パターンクラス
	/// </summary>
	/// <remarks>
	/// 網掛け・斜線の塗りつぶしは色を使用時に指定するタイリングパターン (PaintType 2)、
	/// グラデーションは色を持つシェーディングパターンとして出力します。
	/// 種別の番号は PdfStream.ConvertFillPattern の内部番号です。
	/// </remarks>
	internal class CPattern : PdfObject
	{
		/// <summary>タイルの大きさ (ポイント)</summary>
		private const int TILE_SIZE = 6;
		/// <summary>網掛けのタイルの大きさ (ポイント)</summary>
		private const int DOT_TILE_SIZE = 2;

		private int type;
		private int resNo;
		private long resourceObjNo;
		private GradationData graData;

		public CPattern(PdfControl control, int type, int resNo) : base(control)
		{
			this.type = type;
			this.resNo = resNo;
		}

		/// <summary>
		/// パターンの種別
		/// </summary>
		public int Type
		{
			get { return type; }
		}

		/// <summary>
		/// グラデーションデータ (グラデーションでなければ null)
		/// </summary>
		public GradationData GraData
		{
			get { return graData; }
		}

		public void SetGradationData(GradationData gd)
		{
			graData = gd;
		}

		/// <summary>
		/// タイルの描画に使うリソース辞書のオブジェクト番号
		/// </summary>
		public void SetResource(long resourceObjNo)
		{
			this.resourceObjNo = resourceObjNo;
		}

		/// <summary>
		/// リソース名 (P + 番号)
		/// </summary>
		public string GetResName()
		{
			return "P" + resNo;
		}

		public override EmPdfError Write()
		{
			if (graData != null)
			{
				return WriteShading();
			}
			WriteStart();
			// Dot screens use a 2-point tile and line patterns a 6-point one; BBox, XStep and
			// YStep share the size, so tiles abut without gaps.
			int size = (type >= 2 && type <= 7) ? DOT_TILE_SIZE : TILE_SIZE;
			writer.Write("<< /Type /Pattern /PatternType 1 /PaintType 2 /TilingType 1");
			writer.Write(string.Format(" /BBox [0 0 {0} {0}] /XStep {0} /YStep {0}", size));
			writer.Write(" /Resources ");
			writer.Write(resourceObjNo);
			writer.Write(" 0 R ");
			StreamLength length = PdfStream.BeginStream(control, objectNo, control.Compress);
			writer.Write(GetTile());
			PdfStream.EndStream(control, length, control.Compress);
			return WriteEnd();
		}

		/// <summary>
		/// タイルの内容 (2〜7: 10%〜60% の網点, 8: 横線, 9: 縦線, 10: 右下がり斜線, 11: 右上がり斜線, 12: 十字, 14: 斜め十字)
		/// </summary>
		private string GetTile()
		{
			if (type >= 2 && type <= 7)
			{
				// The square's area divided by the tile's area is (type - 1) / 10: type 2 gives
				// side 2 × √0.1 ≈ 0.632 and 10% cover, and type 7 gives side ≈ 1.549 and 60%
				// cover.
				double side = DOT_TILE_SIZE * Math.Sqrt((type - 1) / 10.0);
				// Invariant culture keeps the decimal point a dot whatever the system locale is,
				// as PDF syntax requires.
				return "0 0 " + side.ToString("0.###", CultureInfo.InvariantCulture) + " " + side.ToString("0.###", CultureInfo.InvariantCulture) + " re f";
			}
			// Line ends run from -1 to 7, past the 6-point tile, so clipping at the tile edges
			// cuts them and the lines join across neighbouring tiles.
			const string HORIZONTAL = "-1 3 m 7 3 l ";
			const string VERTICAL = "3 -1 m 3 7 l ";
			const string FDIAGONAL = "-1 7 m 7 -1 l ";
			const string BDIAGONAL = "-1 -1 m 7 7 l ";
			string lines;
			switch (type)
			{
				case 8:
					lines = HORIZONTAL;
					break;
				case 9:
					lines = VERTICAL;
					break;
				case 10:
					lines = FDIAGONAL;
					break;
				case 11:
					lines = BDIAGONAL;
					break;
				case 12:
					lines = HORIZONTAL + VERTICAL;
					break;
				// Type 14 and any unlisted type fall through to here and get both diagonals.
				default:
					lines = FDIAGONAL + BDIAGONAL;
					break;
			}
			return "0.5 w " + lines + "S";
		}

		/// <summary>
		/// シェーディングパターン出力 (直線または円形の2色グラデーション)
		/// </summary>
		private EmPdfError WriteShading()
		{
			GradationDrawData d = graData.DrawData;
			StringBuilder sb = new StringBuilder();
			sb.Append("<< /PatternType 2 /Shading << /ShadingType ");
			if (graData.Radial)
			{
				// Both circles sit at the start point, the inner one with radius 0 and the outer
				// one reaching the end point: start (0, 0) and end (30, 40) give radius 50.
				double radius = Math.Sqrt(Math.Pow(d.dEndX - d.dStartX, 2) + Math.Pow(d.dEndY - d.dStartY, 2));
				sb.AppendFormat(CultureInfo.InvariantCulture, "3 /Coords [{0:0.##} {1:0.##} 0 {0:0.##} {1:0.##} {2:0.##}]", d.dStartX, d.dStartY, radius);
			}
			else
			{
				sb.AppendFormat(CultureInfo.InvariantCulture, "2 /Coords [{0:0.##} {1:0.##} {2:0.##} {3:0.##}]", d.dStartX, d.dStartY, d.dEndX, d.dEndY);
			}
			sb.Append(" /ColorSpace /DeviceRGB /Extend [true true] /Function ");
			if (graData.Reflect)
			{
				// Reflect splits the domain at 0.5 into from→to followed by to→from, and Encode [0
				// 1 0 1] maps each half onto a full 0 to 1 input.
				sb.Append("<< /FunctionType 3 /Domain [0 1] /Bounds [0.5] /Encode [0 1 0 1] /Functions [");
				sb.Append(GetFunction(d.clFrom, d.clTo)).Append(" ").Append(GetFunction(d.clTo, d.clFrom)).Append("] >>");
			}
			else
			{
				sb.Append(GetFunction(d.clFrom, d.clTo));
			}
			sb.Append(" >> >>");

			// A shading pattern has no stream, so only the dictionary is written between
			// WriteStart and WriteEnd.
			WriteStart();
			writer.Write(sb.ToString());
			writer.WriteEOL();
			return WriteEnd();
		}

		private static string GetFunction(Color from, Color to)
		{
			return "<< /FunctionType 2 /Domain [0 1] /C0 [" + PdfStream.ToRgb(from) + "] /C1 [" + PdfStream.ToRgb(to) + "] /N 1 >>";
		}
	}
}
