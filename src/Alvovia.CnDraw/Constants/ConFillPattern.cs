namespace Alvovia.CnDraw.Constants
{
    /// <summary>図形塗りつぶしパターン</summary>
    public enum ConFillPattern
    {
        /// <summary>塗りなし（透明）</summary>
        None = 0,
        /// <summary>ベタ（塗りつぶし）</summary>
        Solid,
        /// <summary>水平</summary>
        Horizontal,
        /// <summary>垂直</summary>
        Vertical,
        /// <summary>前方対角線</summary>
        Fdiagonal,
        /// <summary>後方対角線</summary>
        Bdiagonal,
        /// <summary>交差</summary>
        Cross,
        /// <summary>対角線交差</summary>
        Diagcross,
        /// <summary>パターン1</summary>
        Pattern1,
        /// <summary>パターン2</summary>
        Pattern2,
        /// <summary>パターン3</summary>
        Pattern3,
        /// <summary>パターン4</summary>
        Pattern4,
        /// <summary>パターン5</summary>
        Pattern5,
        /// <summary>パターン6</summary>
        Pattern6,
        /// <summary>垂直グラデーション1</summary>
        GradationVertical1,
        /// <summary>垂直グラデーション2</summary>
        GradationVertical2,
        /// <summary>垂直グラデーション3</summary>
        GradationVertical3,
        /// <summary>垂直グラデーション4</summary>
        GradationVertical4,
        /// <summary>水平グラデーション1</summary>
        GradationHorizontal1,
        /// <summary>水平グラデーション2</summary>
        GradationHorizontal2,
        /// <summary>水平グラデーション3</summary>
        GradationHorizontal3,
        /// <summary>水平グラデーション4</summary>
        GradationHorizontal4,
        /// <summary>上方対角線グラデーション1</summary>
        GradationDiagonalUp1,
        /// <summary>上方対角線グラデーション2</summary>
        GradationDiagonalUp2,
        /// <summary>上方対角線グラデーション3</summary>
        GradationDiagonalUp3,
        /// <summary>上方対角線グラデーション4</summary>
        GradationDiagonalUp4,
        /// <summary>下方対角線グラデーション1</summary>
        GradationDiagonalDown1,
        /// <summary>下方対角線グラデーション2</summary>
        GradationDiagonalDown2,
        /// <summary>下方対角線グラデーション3</summary>
        GradationDiagonalDown3,
        /// <summary>下方対角線グラデーション4</summary>
        GradationDiagonalDown4,
        /// <summary>短径依存グラデーション1</summary>
        GradationCornerBox1,
        /// <summary>短径依存グラデーション2</summary>
        GradationCornerBox2,
        /// <summary>短径依存グラデーション3</summary>
        GradationCornerBox3,
        /// <summary>短径依存グラデーション4</summary>
        GradationCornerBox4,
        /// <summary>中央から外方への短径依存グラデーション1</summary>
        GradationCenterBox1,
        /// <summary>中央から外方への短径依存グラデーション2</summary>
        GradationCenterBox2,
    }
}
