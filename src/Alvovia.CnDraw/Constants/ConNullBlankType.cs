namespace Alvovia.CnDraw.Constants
{
    /// <summary>ヌル帳票判定タイプ</summary>
    public enum ConNullBlankType
    {
        /// <summary>ジョブ</summary>
        JobUse,
        /// <summary>ヌル帳票あり</summary>
        True,
        /// <summary>ヌル帳票なし</summary>
        False,
    }
}
