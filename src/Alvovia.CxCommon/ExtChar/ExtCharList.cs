/*
 * Keeps extended-character font entries in a SortedList under a string key built from code, style
 * and font name. Lookup, existence checks and removal all go through MakeKey, and entries
 * enumerate in key order. Add ignores a key that is already present, GetWriteSize totals the
 * entries' sizes for writing, and Clone builds a new list from a clone of each entry.
 */
using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;

namespace Alvovia.CxCommon.ExtChar
{
	internal class ExtCharList : IDisposable 
    {
        /// <summary>
        /// The values are ExtCharFont instances, and the keys are strings built by MakeKey.
        /// </summary>
        private SortedList list;
        internal ExtCharList()
        {
            list = new SortedList();
        }
        public void Dispose()
        {
            // Disposing only empties the list; the entries themselves are not disposed here.
            Clear();
        }

        //==============================================
        // 拡張文字キー作成
        //==============================================
        private string MakeKey(uint code, int style, string name)
        {
            // The parts are joined with no separator: code 65, style 1 and name A give the key
            // 651A. A null name adds nothing to the key.
            return code.ToString() + style.ToString() + name;
        }

        //==============================================
        // 拡張文字補助情報を登録
        //==============================================
        internal void  Add(ExtCharFont extChar)
        {
            try 
            {
                string key = MakeKey(extChar.Code, extChar.Style, extChar.FontName);
                // An entry whose key already exists is silently dropped, so the first registration
                // wins.
                if (!key.Equals("") && (!Contains(key)))
                {
                    list.Add(key, extChar);
                }
            }
            catch (SystemException)
            {
                throw;
            }
        }

        //==============================================
        // 拡張文字補助情報取得
        //==============================================
        internal ExtCharFont GetExtChar(uint code, int style, string name)
        {
            string key = MakeKey(code, style, name);
            if (!key.Equals(""))
            {
                // The SortedList indexer returns null for a missing key, so an unregistered
                // character yields null rather than throwing.
                return (ExtCharFont)list[key];
            }
            return null;
        }

        //==============================================
        // グリフ取得
        //==============================================
        internal Glyph GetGlyph(ExtCharFont extChar)
        {
            if (extChar == null)
            {
                return null;
            }
            // The entry is looked up again by its own code, style and name. The glyph therefore
            // comes from whichever entry is registered under that key, which may not be extChar
            // itself.
            return GetGlyph(extChar.Code, extChar.Style, extChar.FontName);
        }

        //==============================================
        // グリフ取得
        //==============================================
        internal Glyph GetGlyph(uint code, int style, string name)
        {
            ExtCharFont extchar = GetExtChar(code, style, name);
            if (extchar != null)
            {
                return extchar.Glyph;
            }
            return null;
        }

        //==============================================
        // インデクサ
        //==============================================
        internal ExtCharFont this[int index]
        {
            get
            {
                // Indexes follow sorted key order. An index at or past Count returns null, while a
                // negative index reaches GetByIndex, which throws ArgumentOutOfRangeException.
                if (index < this.Count)
                {
                    return (ExtCharFont)list.GetByIndex(index);
                }
                return null; 
            }
        }

        //==============================================
        //　存在チェック
        //==============================================
        internal bool Contains(uint code, int style, string name)
        {
            string key = MakeKey(code, style, name);
            return Contains(key);
        }
        internal bool Contains(string key)
        {
            try
            {
                if (!key.Equals(""))
                {
                    // An InvalidOperationException from the list is reported as not found.
                    return list.Contains(key);
                }
            }
            catch (InvalidOperationException)
            {
                return false;
            }
            return false;
        }

        //==============================================
        // 削除
        //==============================================
        internal void  Remove(uint code, int style, string name)
        {
            if (!list.IsReadOnly && !list.IsFixedSize)
            {
                string key = MakeKey(code, style, name);
                if (!key.Equals(""))
                {
                    list.Remove(key);
                }
            }
        }

        //==============================================
        // 全削除
        //==============================================
        internal void  Clear()
        {
            if (!list.IsReadOnly && !list.IsFixedSize)
            {
                list.Clear();
            }
        }

        //==============================================
        // 拡張文字補助情報数取得
        //==============================================
        internal int Count
        {
            get
            {
                return list.Count;
            }
        }

        //==============================================
        // 書き込みバッファサイズ取得
        //==============================================
        internal uint GetWriteSize()
        {
            uint size = 0;
            if (this != null && this.Count > 0)
            {
                // An empty list writes nothing. Otherwise an 8-byte header is added to the sum of
                // each entry's size, so two entries of 40 bytes give 88.
                size = 8;
                foreach (ExtCharFont extChar in list.GetValueList())
                {
                    size += extChar.GetSize();
                }
            }
            return size;
        }

        //==============================================
        // リスト取得
        //==============================================
        internal System.Collections.IList GetValueList()
        {
            return list.GetValueList();
        }

        //==============================================
        //	コピー
        //==============================================
        [SuppressMessage("CxUse", "CX1901")]
        internal void Copy(ExtCharList fontList)
        {
            // Keys are copied as they are, and each value is passed through ExtCharFont.Clone. If
            // a key is already in this list, SortedList.Add throws ArgumentException.
            foreach (DictionaryEntry de in fontList.list)
            {
                string key = de.Key.ToString();
                ExtCharFont extChar = ((ExtCharFont)de.Value).Clone();
                list.Add(key, extChar);
            }
        }

        //==============================================
        // クローン
        //==============================================
        internal ExtCharList   Clone()
        {
            // Copying into a fresh, empty list means no key can clash during Copy.
            ExtCharList fontList = new ExtCharList();
            fontList.Copy(this);
            return fontList;
        }
    }
}
