using Alvovia.CnDraw.Events;

namespace Alvovia.CnDraw.Report
{
    /// <summary>帳票フォームインターフェース</summary>
    public interface IReportForm
    {
        /// <summary>帳票フォームの初期化（サブクラスはオーバーライドして処理を記述します）</summary>
        void Initialize();

        /// <summary>帳票フォームの出力</summary>
        /// <param name="recordSet">データ</param>
        void Output(IRecordSet recordSet);

        /// <summary>帳票フォームにハンドラーを登録</summary>
        /// <param name="handler">イベントハンドラ</param>
        void AddEventHandler(IEventHandler handler);
    }
}
