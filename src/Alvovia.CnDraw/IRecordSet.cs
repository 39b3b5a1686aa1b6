using System;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// データソースにアクセスするためのインターフェースです。
    /// DataTableやDataRowCollectionのコレクションなどをアクセスさせたいオブジェクトが、
    /// 本クラスを継承することによりCnDrawのAPIからデータソース(レコードセット)としてアクセスすることが可能となります。
    /// </summary>
    [Obsolete("今後はHos.CnDraw.Report.IRecordSetを使用してください。", false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public interface IRecordSet
    {
        /// <summary>
        /// データソースからデータを取得し、取得できたかを返します。
        /// </summary>
        /// <returns> 取得できたかを返します。</returns>
        bool Next ();

        /// <summary>
        /// 貼り付けフィールドにリンクさせるデータを取得します。(引数がKeyの場合)
        /// Next()の後に実行します。
        /// </summary>
        /// <param name="key"> 取得を行う際のレコードへの検索キーとして利用されます。
        /// </param>
        /// <returns> 列のデータ</returns>
        /// <seealso cref="Value(int)"/>
        object Value (object key);


        /// <summary>
        /// 貼り付けフィールドにリンクさせるデータを取得します。(引数がindexの場合)
        /// Next()の後に実行します。
        /// </summary>
        /// <param name="index"> 取得を行う際の列のインデックスです。
        /// </param>
        /// <returns> 対応する列のデータを返します。</returns>
        /// <seealso cref="Value(object)"/>
        /// <seealso cref="AddEventListener(IEventListener)"/>
        object Value (int index);

        /// <summary>
        /// イベントのリスナーを登録します。
        /// </summary>
        /// <param name="listener">イベントのリスナー</param>
        /// <seealso cref="IEventListener"/>
        void AddEventListener (IEventListener listener);
    }
}
