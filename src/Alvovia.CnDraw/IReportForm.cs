using System;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// ユーザへフォームを提供するインターフェースです。
    /// ユーザ定義のフォームには本インターフェースまたはIReportインターフェースの実装が必要です。
    /// </summary>
    [Obsolete("今後はHos.CnDraw.Report.IReportFormを使用してください。", false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public interface IReportForm
    {
        /// <summary>
        /// 帳票レイアウト情報を初期化
        /// </summary>
        void Initialize();

        /// <summary>
        /// 実データの出力形式の記述。
        /// </summary>
        /// <param name="recordSet">出力するデータのレコードセット</param>
        void Output(IRecordSet recordSet);

        /// <summary>
        /// イベントリスナーを登録します。
        /// </summary>
        /// <param name="listener">リスナーを実装したクラスのインスタンス</param>
        void AddEventListener(IEventListener listener);
    }
}
