using System;

namespace Alvovia.CnDraw.Constants
{
    /// <summary>PDFアクセス</summary>
    [Flags]
    public enum ConPdfAccess
    {
        /// <summary>全て禁止</summary>
        AllowNone = 0,

        /// <summary>印刷許可</summary>
        AllowPrinting = 0x00000001,

        /// <summary>コンテンツ変更許可</summary>
        AllowModifyingContents = 0x00000002,

        /// <summary>コピー許可</summary>
        AllowCopying = 0x00000004,

        /// <summary>注釈編集許可</summary>
        AllowModifyAnnotations = 0x00000008,

        /// <summary>フォーム入力許可</summary>
        AllowFillingIn = 0x00000010,

        /// <summary>スクリーンリーダー許可</summary>
        AllowScreenReaders = 0x00000020,

        /// <summary>組み立て許可</summary>
        AllowAssembly = 0x00000040,

        /// <summary>特定条件での印刷許可</summary>
        AllowDegradedPrinting = 0x00000080,

        /// <summary>全て許可</summary>
        AllowAll = 0x000000FF,
    }
}
