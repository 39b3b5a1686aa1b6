/*
 * Models an ellipse by its centre and per-axis radii while keeping the inherited bounding
 * rectangle in step: SetRectangle derives the centre and radii from a rectangle, Offset moves
 * both, and ChangeProperty rebuilds the rectangle after any centre or radius change. Line style,
 * width and colour live in one CxBorder object. Property lookups try the circle's own ids first,
 * then the border, then CxGraphic. Copy writes into the existing border and fields, and Clone
 * reuses Copy on a new instance.
 */
using System;
using System.Drawing;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		円クラス
	/// </summary>
	/// <remarks>
	/// 中心(CenterX/CenterY)と半径(HankeiX/HankeiY)を持つ楕円です。外接矩形(StartX/StartY/Width/Height)は
	/// 中心と半径から求めた値と揃えます。
	/// </remarks>
	public class CxCircle : CxGraphic
	{
		/// <summary>
		/// 枠線
		/// </summary>
		private CxBorder border = new CxBorder();

		/// <summary>
		/// 中心X座標
		/// </summary>
		private long centerX;

		/// <summary>
		/// 中心Y座標
		/// </summary>
		private long centerY;

		/// <summary>
		/// X方向の半径
		/// </summary>
		private long hankeiX;

		/// <summary>
		/// Y方向の半径
		/// </summary>
		private long hankeiY;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CxCircle()
		{
			objectType = EmObjectType.Circle;
			centerX = 0;
			centerY = 0;
			hankeiX = 0;
			hankeiY = 0;
		}

		/// <summary>
		/// 線種のプロパティ
		/// </summary>
		public override EmLineStyle LineStyle
		{
			get { return border.LineStyle; }
			set { border.LineStyle = value; }
		}

		/// <summary>
		/// 線幅のプロパティ
		/// </summary>
		public override long LineWidth
		{
			get { return border.LineWidth; }
			set { border.LineWidth = value; }
		}

		/// <summary>
		/// 線色のプロパティ
		/// </summary>
		public override Color LineColor
		{
			get { return border.LineColor; }
			set { border.LineColor = value; }
		}

		/// <summary>
		/// 枠線のプロパティ
		/// </summary>
		public CxBorder Border
		{
			get { return border; }
		}

		/// <summary>
		/// 中心X座標のプロパティ
		/// </summary>
		public long CenterX
		{
			get { return centerX; }
			set { centerX = value; }
		}

		/// <summary>
		/// 中心Y座標のプロパティ
		/// </summary>
		public long CenterY
		{
			get { return centerY; }
			set { centerY = value; }
		}

		/// <summary>
		/// X方向の半径のプロパティ
		/// </summary>
		public long HankeiX
		{
			get { return hankeiX; }
			set { hankeiX = value; }
		}

		/// <summary>
		/// Y方向の半径のプロパティ
		/// </summary>
		public long HankeiY
		{
			get { return hankeiY; }
			set { hankeiY = value; }
		}

		/// <summary>
		/// 外接矩形を設定する(中心と半径も合わせます)
		/// </summary>
		public override void SetRectangle(Rectangle rect)
		{
			base.SetRectangle(rect);
			// Integer division drops an odd remainder: rect (10, 20, 101, 50) gives radii 50 and
			// 25 and centre (60, 45), so the centre and radii describe a 100-wide box while the
			// rectangle passed in is 101 wide.
			hankeiX = rect.Width / 2;
			hankeiY = rect.Height / 2;
			centerX = rect.X + hankeiX;
			centerY = rect.Y + hankeiY;
		}

		/// <summary>
		/// 移動する(中心も移します)
		/// </summary>
		public override void Offset(Point offset)
		{
			// Only the position changes and the radii stay, so an offset of (5, -3) moves centre
			// (60, 45) to (65, 42).
			base.Offset(offset);
			centerX += offset.X;
			centerY += offset.Y;
		}

		/// <summary>
		/// 座標以外のプロパティ変更処理
		/// </summary>
		/// <remarks>
		/// 中心・半径を変えた場合は外接矩形も合わせます。
		/// </remarks>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.CircleCenterX:
					ChangeData.ChangeSub(ref before, propertyId, ref centerX, data);
					break;
				case EmPropertyId.CircleCenterY:
					ChangeData.ChangeSub(ref before, propertyId, ref centerY, data);
					break;
				case EmPropertyId.CircleHankeiX:
					ChangeData.ChangeSub(ref before, propertyId, ref hankeiX, data);
					break;
				case EmPropertyId.CircleHankeiY:
					ChangeData.ChangeSub(ref before, propertyId, ref hankeiY, data);
					break;
				default:
					// Border ids are tried before the base class, so a line property owned by the
					// border never reaches CxGraphic; border ids also return before the rectangle
					// rebuild below.
					if (border.ChangeProperty(ref before, propertyId, data))
					{
						return true;
					}
					return base.ChangeProperty(ref before, propertyId, data);
			}
			// This is reached only after a centre or radius change: centre (60, 45) with radii 50
			// and 25 gives StartX 10, StartY 20, Width 100 and Height 50.
			StartX = centerX - hankeiX;
			StartY = centerY - hankeiY;
			Width = hankeiX * 2;
			Height = hankeiY * 2;
			return true;
		}

		/// <summary>
		/// 座標以外のプロパティ取得処理
		/// </summary>
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.CircleCenterX:
					data = centerX;
					break;
				case EmPropertyId.CircleCenterY:
					data = centerY;
					break;
				case EmPropertyId.CircleHankeiX:
					data = hankeiX;
					break;
				case EmPropertyId.CircleHankeiY:
					data = hankeiY;
					break;
				default:
					if (border.GetProperty(propertyId, ref data))
					{
						return true;
					}
					return base.GetProperty(propertyId, ref data);
			}
			return true;
		}

		/// <summary>
		/// コピー処理
		/// </summary>
		public override void Copy(CxBaseClass obj)
		{
			CxCircle circle = (CxCircle)obj;
			// The border object itself is kept and receives the source's values, so an object
			// obtained earlier through Border is still the one this circle uses.
			border.Copy(circle.border);
			centerX = circle.centerX;
			centerY = circle.centerY;
			hankeiX = circle.hankeiX;
			hankeiY = circle.hankeiY;
			base.Copy(obj);
		}

		/// <summary>
		/// クローン処理
		/// </summary>
		public override CxBaseClass Clone()
		{
			CxCircle circle = new CxCircle();
			circle.Copy(this);
			return circle;
		}
	}
}
