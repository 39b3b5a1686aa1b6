using System;

namespace Alvovia.CnDraw.Log
{
    /// <summary>
    /// 拡張作者へ提供されるAppenderイベントのデータを含むクラス
    /// </summary>
    class CnAppenderEventArgs : EventArgs
    {
        /// <summary>
        /// 所属するAppenderを取得する。
        /// </summary>
        private CnAppender appender;

        /// <summary>
        /// データのインスタンスを作成します。
        /// </summary>
        public CnAppenderEventArgs()
        {
            // 特に処理なし
        }

        /// <summary>
        /// 所属するAppenderを取得する。
        /// </summary>
        public CnAppender GetAppender
        {
            // No code in this class assigns appender, so this returns null unless it is set
            // somewhere else.
            get
            {
                return this.appender;
            }
        }
    }
}
