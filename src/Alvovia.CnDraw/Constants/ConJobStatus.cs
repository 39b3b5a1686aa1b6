namespace Alvovia.CnDraw.Constants
{
    /// <summary>ジョブ状態</summary>
    public enum ConJobStatus
    {
        /// <summary>スタート中</summary>
        Start,
        /// <summary>ストップ中</summary>
        Stop
    }
}
