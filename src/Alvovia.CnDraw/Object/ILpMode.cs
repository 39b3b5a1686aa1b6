using System;

namespace Alvovia.CnDraw.Object
{
    /// <summary>LP基準インターフェース</summary>
    public interface ILpMode
    {
        /// <summary>開始列</summary>
        long StartColumn { get; set; }
        /// <summary>開始行</summary>
        long StartRow { get; set; }
        /// <summary>終了列</summary>
        long EndColumn { get; set; }
        /// <summary>終了行</summary>
        long EndRow { get; set; }
        /// <summary>列数</summary>
        long NumColumns { get; set; }
        /// <summary>行数</summary>
        long NumRows { get; set; }

        /// <summary>LPモードを開始</summary>
        /// <param name="gridSpacingX">水平方向の文字間隔(mm100)</param>
        /// <param name="gridSpacingY">垂直方向の文字間隔(mm100)</param>
        void EnableLpMode(long gridSpacingX, long gridSpacingY);

        /// <summary>LPモードを解除</summary>
        void DisableLpMode();

        /// <summary>LPモード中ならtrueを返す</summary>
        /// <returns>LPモードかどうかの真偽値</returns>
        bool IsLpMode();
    }
}
