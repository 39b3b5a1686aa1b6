using System.Collections.Generic;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// CnDraw で開かれているフォームのコレクションクラスです。
    /// </summary>
    /// <remarks>
    /// OpenForm で開いたフォームが開かれた順に格納され、CloseForm で取り除かれます。
    /// </remarks>
    public class CnForms
    {
        /// <summary>フォームのリスト</summary>
        private List<CnForm> list = new List<CnForm>();

        /// <summary>
        /// Instances are created only by CnDraw.
        /// </summary>
        internal CnForms()
        {
        }

        /// <summary>
        /// 指定したコレクションを反復処理する列挙子を返します。
        /// </summary>
        /// <returns>コレクションを反復処理する列挙子インスタンス。</returns>
        public System.Collections.IEnumerator GetEnumerator()
        {
            CoReports.WriteLogProperty(1, list.GetEnumerator(), null);
            return this.list.GetEnumerator();
        }

        internal void Add(CnForm cnForm)
        {
            list.Add(cnForm);
        }

        /// <summary>
        /// Removes the form at the given position in opening order.
        /// </summary>
        internal void Remove(int index)
        {
            list.RemoveAt(index);
        }

        /// <summary>
        /// Closes every form, which also marks each as not opened, and empties the list.
        /// </summary>
        internal void CloseAllForm()
        {
            foreach (CnForm cnForm in list)
            {
                cnForm.FormClose();
            }
            list.Clear();
        }
    }
}
