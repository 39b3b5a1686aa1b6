/*
 * Holds [Flags] bits for the toolbar edges that allow docking; All (15) equals
 * Top|Left|Bottom|Right (1|2|4|8).
 */
using System;

namespace Alvovia.CxCommon.Control.DockingToolBar
{
	/// <summary>
	/// ドッキング可能な辺
	/// </summary>
	[Flags]
	internal enum AllowedBorders
	{
		None = 0,
		Top = 1,
		Left = 2,
		Bottom = 4,
		Right = 8,
		All = 15,
	}
}
