namespace Alvovia.CnDraw.Constants
{
    /// <summary>テキスト効果指定</summary>
    public enum ConTextEffects
    {
        /// <summary>効果なし</summary>
        None,

        /// <summary>影付き</summary>
        Shadow,

        /// <summary>補強枠付き</summary>
        Outline,

        /// <summary>影付き補強枠付き</summary>
        ShadowAndOutline,

        /// <summary>立体</summary>
        Emboss,

        /// <summary>沈み込み</summary>
        Engrave,
    }
}
