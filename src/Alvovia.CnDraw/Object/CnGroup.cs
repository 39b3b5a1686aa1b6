/*
 * Wraps a group of drawing objects and holds the wrappers of its members in a nested CnObjects
 * collection.
 */
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// 作図オブジェクトグループを制御するためのクラスです。
    /// </summary>
    /// <remarks>
    ///このクラスを使用すると、作図オブジェクトグループに対して一括で
    ///処理を行うことができます。
    ///オブジェクトグループとは、複数の作図オブジェクトをドラッグ
    ///して選択し、グループ化したものを指します。
    /// </remarks>
    internal class CnGroup : CnObject
    {
        private CnObjects cnObjects = new CnObjects();

        public CnGroup() : base() { }

        public CnObjects CnObjects
        {
            get { CoReports.WriteLogProperty(1, cnObjects, null); return cnObjects; }
        }
        #region オーバーライド
        internal override void SetMember(CnLayer layer, CxObject obj)
        {
            base.SetMember(layer, obj);
            // Member wrappers are built from the group's ObjectList after the group itself is set
            // up, so nested groups recurse the same way.
            this.cnObjects.SetMember(layer, ((CxGroup)obj).ObjectList);
        }
        #endregion
    }
}
