using System.Collections.Generic;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// 帳票フォーマット内のレイヤコレクションクラスです。
    /// </summary>
    /// <remarks>
    /// レイヤを名称やインデックスから取得したり、コレクション中のレイヤ数を取得する機能を持ち合わせています。
    /// レイヤは描画順（最背面が先頭）に並びます。
    /// </remarks>
    public class CnLayers
    {
        /// <summary>Fedレイヤリストのインスタンス</summary>
        private CxLayerList cxLayerList = null;
        /// <summary>レイヤのリスト</summary>
        private List<CnLayer> list = new List<CnLayer>();

        /// <summary>
        /// Instances are created only inside the library, one per page.
        /// </summary>
        internal CnLayers()
        {
        }

        #region プロパティ

        /// <summary>
        /// インデクサです。
        /// </summary>
        /// <param name="index">取得するレイヤのインデックス</param>
        /// <returns>Indexに対応するレイヤ</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定したインデックスに該当するレイヤが存在しない場合。
        /// </exception>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public CnLayer this[int index]
        {
            get
            {
                if (index < 0 || index >= this.list.Count)
                {
                    CoReports.WriteLogProperty(1, index, new CnException("Alvovia.CnDraw.Error.Index"));
                }
                CoReports.WriteLogProperty(1, this.list[index], null);
                return this.list[index];
            }
        }

        /// <summary>
        /// インデクサです。
        /// </summary>
        /// <param name="name">取得するレイヤの名前</param>
        /// <returns>名前に対応するレイヤ</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定した名前に該当するレイヤが存在しない場合。
        /// </exception>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public CnLayer this[string name]
        {
            get
            {
                CoReports.NullCheck(name);
                // The first layer with the name wins, in draw order.
                CnLayer layer = this.list.Find(l => l.cxLayer.Name == name);
                if (layer == null)
                {
                    CoReports.WriteLogProperty(1, name, new CnException("Alvovia.CnDraw.Error.LayerNotFound"));
                }
                CoReports.WriteLogProperty(1, layer, null);
                return layer;
            }
        }

        /// <summary>
        /// コレクション内のレイヤの数を取得します。 (ReadOnly)
        /// </summary>
        public long Count
        {
            get
            {
                CoReports.WriteLogProperty(1, this.list.Count, null);
                return this.list.Count;
            }
        }

        #endregion プロパティ

        /// <summary>
        /// 指定したコレクションを反復処理する列挙子を返します。
        /// </summary>
        /// <returns>コレクションを反復処理する列挙子インスタンス。</returns>
        public System.Collections.IEnumerator GetEnumerator()
        {
            CoReports.WriteLogProperty(1, this.list.GetEnumerator(), null);
            return this.list.GetEnumerator();
        }

        internal CnLayer Item(int index)
        {
            return this[index];
        }

        /// <summary>
        /// One CnLayer is made for each layer of the page, in the page's draw order.
        /// </summary>
        internal void SetMember(CnPage cnPage, CxLayerList layerList)
        {
            this.cxLayerList = layerList;
            foreach (CxLayer cxLayer in layerList)
            {
                CnLayer cnLayer = new CnLayer();
                cnLayer.SetMember(cnPage, cxLayer);
                this.list.Add(cnLayer);
            }
        }

        /// <summary>
        /// Reorders list to follow cxLayerList after a layer was moved to the top or bottom. Each
        /// match found in Fed order is moved to the end, so after the pass the list is in Fed order.
        /// </summary>
        internal void LayerDrawSeqChange()
        {
            if (this.cxLayerList == null)
            {
                return;
            }
            foreach (CxLayer cxLayer in this.cxLayerList)
            {
                CnLayer cnLayer = this.list.Find(l => l.cxLayer == cxLayer);
                if (cnLayer != null)
                {
                    this.list.Remove(cnLayer);
                    this.list.Add(cnLayer);
                }
            }
        }

        internal void ListClear()
        {
            this.list.Clear();
        }
    }
}
