using System.Collections.Generic;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// フォーム内のページのコレクションクラスです。
    /// </summary>
    internal class CnPages
    {
        /// <summary>ページのリスト</summary>
        private List<CnPage> list = new List<CnPage>();

        internal CnPages()
        {
        }

        /// <summary>
        /// コレクション内のページの数を取得します。
        /// </summary>
        internal long Count
        {
            get
            {
                return this.list.Count;
            }
        }

        /// <summary>
        /// インデックスによって、コレクション内のページを返します。
        /// </summary>
        internal CnPage Item(int index)
        {
            return this.list[index];
        }

        /// <summary>
        /// 指定したコレクションを反復処理する列挙子を返します。
        /// </summary>
        public System.Collections.IEnumerator GetEnumerator()
        {
            return this.list.GetEnumerator();
        }

        /// <summary>
        /// One CnPage is made for each page of the form, in the form's page order.
        /// </summary>
        internal void SetMember(CnForm cnForm, CxPageList pageList)
        {
            foreach (CxPage cxPage in pageList)
            {
                CnPage cnPage = new CnPage();
                cnPage.SetMember(cnForm, cxPage);
                this.list.Add(cnPage);
            }
        }

        internal void ListClear()
        {
            this.list.Clear();
        }
    }
}
