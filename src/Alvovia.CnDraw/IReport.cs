using System;
using System.Collections;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// 書式ファイル/レイアウトファイルの情報を保持するインターフェースです。
    /// </summary>
    [Obsolete("今後はHos.CnDraw.Report.IReportを使用してください。", false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public interface IReport
    {
        /// <summary>
        /// 帳票レイアウト情報を初期化
        /// </summary>
        void Initialize ();

        /// <summary>
        /// 実データの出力形式の記述。
        /// </summary>
        /// <param name="recordSet">出力するデータのレコードセット</param>
        void Output (IRecordSet recordSet);

        /// <summary>
        /// イベントリスナーを登録します。
        /// </summary>
        /// <param name="listener">リスナーを実装したクラスのインスタンス</param>
        void AddEventListener (IEventListener listener);

        /// <summary>
        /// 帳票オブジェクトの配下の要素を連続的に読み出すIEnumerator
        /// </summary>
        /// <returns>オブジェクトの配下の要素</returns>
        IEnumerator FormIEnumerator ();
    }
}
