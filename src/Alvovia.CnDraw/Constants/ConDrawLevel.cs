using System.ComponentModel;

namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 実装レベルの定数
	/// 帳票ユーティリティの実装レベルを設定します。
	/// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
	public enum ConDrawLevel
    {
		/// <summary>
		/// レベル１を実装（帳票書式設定ユーティリティのみの機能）
		/// </summary>
		Level1 = 0x00,

		/// <summary>
		/// レベル２を実装（帳票書式設定ユーティリティとランタイムライブラリの機能）
		/// </summary>
		Level2 = 0x01,

		/// <summary>
		/// レベル３を実装
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		Level3 = 0x02
	}
}
