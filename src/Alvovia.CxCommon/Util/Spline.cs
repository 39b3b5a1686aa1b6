using System;
using System.Drawing;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// 制御点を通る曲線 (パラメトリック3次スプライン) を求めるクラス
	/// </summary>
	/// <remarks>
	/// 制御点 i のパラメータを i / (点数 - 1) とし、x と y をそれぞれ自然スプラインで補間します。
	/// GetPt の t は 0 (始点) から 1 (終点) です。
	/// </remarks>
	public class Spline
	{
		private int num;
		private double[] x;
		private double[] y;
		private double[] x2;	// x の2次導関数
		private double[] y2;	// y の2次導関数

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="points">制御点</param>
		/// <param name="count">制御点の数</param>
		public Spline(ref Point[] points, int count)
		{
			num = count;
			x = new double[count];
			y = new double[count];
			for (int i = 0; i < count; i++)
			{
				x[i] = points[i].X;
				y[i] = points[i].Y;
			}
			x2 = SecondDerivatives(x);
			y2 = SecondDerivatives(y);
		}

		/// <summary>
		/// 制御点の数
		/// </summary>
		public int GetNum()
		{
			return num;
		}

		/// <summary>
		/// パラメータ t (0～1) の位置の点を求める
		/// </summary>
		public void GetPt(double t, ref Point pt)
		{
			if (num == 1)
			{
				pt = new Point((int)x[0], (int)y[0]);
				return;
			}
			double u = Math.Max(0.0, Math.Min(1.0, t)) * (num - 1);
			int i = Math.Min((int)u, num - 2);
			double a = u - i;
			pt = new Point((int)UnitConv.dRound(Value(x, x2, i, a)), (int)UnitConv.dRound(Value(y, y2, i, a)));
		}

		/// <summary>
		/// 区間 i の位置 a (0～1) の値 (節点の間隔は1)
		/// </summary>
		private static double Value(double[] v, double[] d2, int i, double a)
		{
			double b = 1.0 - a;
			return b * v[i] + a * v[i + 1] + ((b * b * b - b) * d2[i] + (a * a * a - a) * d2[i + 1]) / 6.0;
		}

		/// <summary>
		/// 両端の2次導関数を0とする自然スプラインの2次導関数 (節点の間隔は1)
		/// </summary>
		private static double[] SecondDerivatives(double[] v)
		{
			int n = v.Length;
			double[] d2 = new double[n];
			double[] w = new double[n];
			// Forward sweep of the tridiagonal system d2[i-1] + 4 d2[i] + d2[i+1] = 6 (second
			// difference), then back substitution.
			for (int i = 1; i < n - 1; i++)
			{
				double p = 4.0 - w[i - 1];
				w[i] = 1.0 / p;
				d2[i] = (6.0 * (v[i + 1] - 2.0 * v[i] + v[i - 1]) - d2[i - 1]) / p;
			}
			for (int i = n - 2; i > 0; i--)
			{
				d2[i] -= w[i] * d2[i + 1];
			}
			return d2;
		}
	}
}
