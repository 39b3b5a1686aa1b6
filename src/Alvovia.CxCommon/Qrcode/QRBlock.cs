namespace Alvovia.CxCommon.Qrcode
{
    /// <summary>
    /// QRBlockクラスです
    /// </summary>
    internal class QRBlock
    {
        /// <summary> 文字のエンコードモード </summary>
        private EmCharMode mode;
        /// <summary> 文字数 </summary>
        private int len;
        /// <summary> データ </summary>
        private byte[] data;
        /// <summary> 位置 </summary>
        private int pos;

        /// <summary> エンコードモードのプロパティ </summary>
        public EmCharMode Mode { get { return mode; } set { mode = value; } }
        /// <summary> 文字数のプロパティ </summary>
        public int Len { get { return len; } set { len = value; } }
        /// <summary> データのプロパティ </summary>
        public byte[] Data { get { return data; } set { data = value; } }
        /// <summary> 位置のプロパティ </summary>
        public int Pos { get { return pos; } set { pos = value; } }

        /// <summary>
        /// QRBlockクラスのコンストラクタです
        /// </summary>
        public QRBlock()
        {
            // New blocks default to binary mode with no data until the caller fills them.
            mode = EmCharMode.Binary;
            len = 0;
            pos = 0;
            data = null;
        }
    }
}
