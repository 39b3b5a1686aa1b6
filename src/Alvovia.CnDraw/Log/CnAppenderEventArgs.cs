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
        /// <param name="appender">所属するAppender</param>
        public CnAppenderEventArgs(CnAppender appender)
        {
            this.appender = appender;
        }

        /// <summary>
        /// 所属するAppenderを取得する。
        /// </summary>
        public CnAppender GetAppender
        {
            get
            {
                return this.appender;
            }
        }
    }
}
