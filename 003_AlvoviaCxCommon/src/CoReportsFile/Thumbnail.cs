// SKELETON: bodies to be written (area C)
using System;
using System.Collections;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		サムネイル出力クラス
	/// </summary>
	public class Thumbnail
	{
		public Thumbnail() { throw new NotImplementedException(); }
		public void Save(string fileName, ArrayList fedObjects, int width, int height, int scale) { throw new NotImplementedException(); }
	}
}
