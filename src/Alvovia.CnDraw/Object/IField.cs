/*
 * Declares the contract for a variable shape that receives data. A caller can pass a value
 * directly through SetData, point the shape at a data file with LoadDataFile (with or without an
 * encoding), fill it with dummy data, or empty it with Clear. The URL property is hidden from
 * editors and marked obsolete in favour of LoadDataFile.
 */
using System;
using System.ComponentModel;
using System.Text;

namespace Alvovia.CnDraw.Object
{
    /// <summary>可変図形インターフェース</summary>
    public interface IField
    {
        /// <summary>可変項目ID（図形ごとに固有のID）</summary>
        int FieldId
        {
            // Only a getter is declared, so code holding an IField can read the ID but cannot
            // reassign it through this interface.
            get;
        }

        /// <summary>
        /// 可変図形に設定するデータファイル名称
        /// </summary>
        /// <remarks>
        /// スクリプトから可変図形にデータを与えるために使用します。
        /// このプロパティに設定することで、データファイルが空の場合に固定値で補います。
        /// </remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("今後はLoadDataFileメソッドを使用してください。")]
        String URL { get; set; }

        /// <summary>可変図形にデータのファイル名を設定</summary>
        /// <param name="fileName">ファイル名</param>
        void LoadDataFile(string fileName);

        /// <summary>可変図形にデータのファイル名を設定</summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="encoding">エンコード</param>
        void LoadDataFile(string fileName, Encoding encoding);

        /// <summary>可変図形のダミーデータ設定</summary>
        void SetDummyData();

        /// <summary>可変図形にデータを与えます</summary>
        /// <param name="data">データ（string型としてください。）</param>
        void SetData(object data);

        /// <summary>可変図形に入力されているデータをクリアします。</summary>
        void Clear();
    }
}
