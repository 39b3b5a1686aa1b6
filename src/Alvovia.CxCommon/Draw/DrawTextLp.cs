/*
 * Lays out text on a fixed character grid, overriding DrawText's line building and alignment.
 * CreateWordLine puts the whole input on one line of DrawWords, converting measured widths to
 * twips and scaling them by font-size and DPI ratios. Each alignment method then places the words
 * in cells whose width comes from GetFontWidthLp rather than from the glyph. Every glyph is
 * centered in its cell, and SetDrawLineX receives each line's extent. The base class members
 * drawWordArray, maxWidth, maxHight and textRect carry state between these steps.
 */
using System.Collections.Generic;
using System.Drawing;
using Alvovia.CxCommon.Draw.Text;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
    /// <summary>
    /// 描画テキストクラス（ページ記述言語用）
    /// </summary>
    class DrawTextLp : DrawText
    {
        /// <summary>
        /// フォントの座標とピクセルから、文字の幅を取得する
        /// </summary>
        /// <param name="drawWord">描画します文字情報</param>
        /// <returns>フォント幅</returns>
        private float GetFontWidthLp(DrawWord drawWord)
        {
            // Half-width chars take one GridCpi and full-width ones two, or 1.5 under the 3:2
            // character ratio; e.g. GridCpi 100 gives 100, 200 or 150.
            float wordWidth = 0;
            if (cxText.CharacterRatio == EmCharacterRatio.CharacterRatio3to2)
            {
                wordWidth = (drawWord.zenFontFlg) ? (cxText.Layer.GridCpi * 1.5f) : (cxText.Layer.GridCpi);
            }
            else
            {
                wordWidth = (drawWord.zenFontFlg) ? (cxText.Layer.GridCpi * 2) : (cxText.Layer.GridCpi);
            }
            return wordWidth;
        }

        /// <summary>
        /// 行頭位置合わせで行作成します
        /// </summary>
        /// <param name="lineData">文字列</param>
        /// <param name="graphics">描画Graphicsオブジェクトです</param>
        /// <param name="graphics2">DPIを取得するGraphicsオブジェクトです</param>
        /// <returns dataName="string">次行データ</returns>
        protected override string CreateWordLine(string lineData, Graphics graphics, Graphics graphics2)
        {
            List<DrawWord> drawWords = new List<DrawWord>();
            // Words are measured with dspGraphics; the whole lineData becomes one line, and the
            // empty return leaves no remaining text for a next line.
            List<DrawWord> words = CreateDrawWords(dspGraphics, lineData);
            for (int i = 0; i < words.Count; i++)
            {
                DrawWord word = words[i];
                TextFont textFont = (word.zenFontFlg) ? zenFont : hanFont;

                // Graphicsはポイントなので1/72インチ
                // twipsは1/1440インチ
                // 1ポイント = 20twips
                word.width = calc.PixelToTwipsX(word.width);
                // Scales from the calcFont size to the textFont size, e.g. 12 pt text measured
                // with a 24 pt font halves the width.
                word.width = word.width * (textFont.textFont.Size / textFont.calcFont.Size);
                // PrinterGraphics×Xapaja DPI / Graphicsの DPI
                word.width = word.width * (graphics2.DpiX / graphics.DpiX);
                // 行の高さはグリッドの行ピッチ
                word.hight = cxText.Layer.GridLpi;

                // maxWidth tracks the widest cell, not the widest glyph.
                if (maxWidth < GetFontWidthLp(word))
                {
                    maxWidth = GetFontWidthLp(word);
                }
                drawWords.Add(word);
            }
            // Every line is one grid row high regardless of font size.
            maxHight = cxText.Layer.GridLpi;
            drawWordArray.Add(drawWords);
            return "";
        }

        /// <summary>
        /// 最終文字座標と文字幅を合わせて取得する
        /// </summary>
        /// <returns>最終座標</returns>
        protected override float GetTotalWidth(CxText text, List<DrawWord> drawWordList)
        {
            // Sums cell widths, so the total depends only on the mix of half- and full-width
            // chars; e.g. two half and one full at GridCpi 100 give 400.
            float totalWidth = 0;
            for (int j = 0; j < drawWordList.Count; j++)
            {
                totalWidth += GetFontWidthLp(drawWordList[j]);
            }
            return totalWidth;
        }

        /// <summary>
        /// 左寄せを行います
        /// </summary>
        /// <param name="text">gxCUBEテキストオブジェクトです</param>
        protected override void SetAlignLeft(CxText text)
        {
            for (int j = 0; j < drawWordArray.Count; j++)
            {
                List<DrawWord> drawWordList = drawWordArray[j];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                // The line starts at the left edge of textRect; SetDrawLineX gets its left and
                // right ends.
                float startX = textRect.X;
                SetDrawLineX((int)startX, (int)(startX + GetTotalWidth(text, drawWordList)), j);

                // 文字列を描く始点座標を設定
                for (int k = 0; k < drawWordList.Count; k++)
                {
                    DrawWord word = drawWordList[k];
                    word.x = startX;
                    // 座標の中心を取得する。
                    word.x = word.x + ((GetFontWidthLp(word) - word.width) / 2);
                    startX += GetFontWidthLp(word);
                    drawWordList[k] = word;
                }
            }
        }

        /// <summary>
        /// 右寄せを行います
        /// </summary>
        /// <param name="text">gxCUBEテキストオブジェクトです</param>
        protected override void SetAlignRight(CxText text)
        {
            for (int j = 0; j < drawWordArray.Count; j++)
            {
                List<DrawWord> drawWordList = drawWordArray[j];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                float startX = textRect.Right;
                // Starts at the right edge and walks backwards, so SetDrawLineX gets the right end
                // first and the left end second.
                SetDrawLineX((int)startX, (int)(startX - GetTotalWidth(text, drawWordList)), j);

                // 文字列を描く始点座標を設定
                for (int k = drawWordList.Count - 1; k >= 0; k--)
                {
                    DrawWord word = drawWordList[k];
                    startX -= GetFontWidthLp(word);
                    word.x = startX;
                    // 文字列の中心を取得する。
                    word.x = word.x + ((GetFontWidthLp(word) - word.width) / 2);
                    drawWordList[k] = word;
                }
            }
        }

        /// <summary>
        /// 中央寄せを行います
        /// </summary>
        /// <param name="text">gxCUBE固定テキストオブジェクトです</param>
        protected override void SetAlignCenter(CxText text)
        {
            for (int j = 0; j < drawWordArray.Count; j++)
            {
                List<DrawWord> drawWordList = drawWordArray[j];
                if (drawWordList.Count == 0)
                {
                    continue;
                }

                float textWidth = GetTotalWidth(text, drawWordList);

                // Ideal centered start, before snapping to the grid.
                float startX = textRect.X + ((textRect.Width - textWidth) / 2);
                float tempIndex = textRect.X;
                // Finds the first grid position past startX, then steps back one cell: with X 0,
                // Width 1000, text 300 and GridCpi 100, 350 becomes 300; text wider than the
                // rectangle starts at X. GridCpi must be positive for the loop to end.
                do
                {
                    tempIndex += cxText.Layer.GridCpi;
                } while (startX >= tempIndex);
                startX = tempIndex - cxText.Layer.GridCpi;
                SetDrawLineX((int)startX, (int)(startX + textWidth), j);

                // 文字列を描く始点座標を設定
                for (int k = 0; k < drawWordList.Count; k++)
                {
                    DrawWord word = drawWordList[k];
                    word.x = startX;
                    // 座標の中心を取得する。
                    word.x = word.x + ((GetFontWidthLp(word) - word.width) / 2);
                    startX += GetFontWidthLp(word);
                    drawWordList[k] = word;
                }
            }
        }

        protected override void SetAlignEven(CxText text)
        {
            // 均等割付の場合は、常に左寄せで実装する
            SetAlignLeft(text);
        }

        protected override bool CheckSimplekDrawString()
        {
            return false;
        }
    }
}
