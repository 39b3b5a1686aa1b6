using System;

namespace Alvovia.CnDraw.Report
{
    using Alvovia.CnDraw.Events;

    /// <summary>レコードセットインターフェース</summary>
    public interface IRecordSet
    {
        /// <summary>データ読み出しポインタを次に移動します。</summary>
        /// <returns>次データ存在有無</returns>
        bool Next();

        /// <summary>
        /// 指定キーのバリューを返します。
        /// </summary>
        /// <param name="key">読み込みキー</param>
        /// <returns>バリュー</returns>
        object Value(object key);

        /// <summary>イベントハンドラの追加を行います</summary>
        /// <param name="handler">イベントハンドラ</param>
        void AddEventHandler(IEventHandler handler);
    }
}
