namespace Alvovia.CnDraw.Constants
{
    /// <summary>印刷プロセス</summary>
    public enum ConPrintProcess
    {
        /// <summary>オンメモリ</summary>
        OnMemory,
        /// <summary>テンポラリファイル</summary>
        TemporaryFile,
    }
}
