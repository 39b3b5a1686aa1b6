using System.Collections;
using System.Collections.Generic;
using Alvovia.CnDraw.Events;

namespace Alvovia.CnDraw.Report
{
    /// <summary>帳票インターフェース</summary>
    public interface IReport
    {
        /// <summary>帳票本体の初期化</summary>
        void Initialize();

        /// <summary>帳票本体の出力</summary>
        /// <param name="recordSet">データ</param>
        void Output(IRecordSet recordSet);

        /// <summary>帳票本体にハンドラーを登録</summary>
        /// <param name="handler">イベントハンドラ</param>
        void AddEventHandler(IEventHandler handler);

        /// <summary>帳票フォーム列挙子</summary>
        IEnumerator<IReportForm> FormEnumerator();
    }
}
