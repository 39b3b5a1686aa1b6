/*
 * Collects the drawing objects of one layer or group as CnObject wrappers, with lookup by position
 * and by name. SetMember turns each Fed object of a CxObjectList into the matching CnObject
 * subclass and registers it. A group wrapper builds its own nested collection, and the names of
 * the group's direct members are mapped to the group here. Each registered object goes into the
 * ordered list and the name dictionary, and objects implementing IField also go into a CnFields
 * collection. ObjectDrawSeqChange reorders the list to follow the Fed list, and GetObjectList
 * builds type-filtered collections.
 */
using System;
using System.Collections.Generic;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.Fed.Object;
using Group = Alvovia.CnDraw.Object.CnGroup;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// 帳票フォーマット内のオブジェクトコレクションクラスです。
    /// </summary>
    /// <remarks>
    ///このクラスはListやDictionaryなどと似た働きを持ち、
    /// オブジェクトを名称から取得したり、コレクション中のオブジェクト数を取得するなどの
    /// 機能を持ち合わせています。　<br/>
    ///使用方法として、AcroFDでデザインしたオブジェクトを一定のルールで作成し、
    /// 帳票出力に使用する場合などに、オブジェクトの名称を渡すと対象の
    /// オブジェクトを取得できるので、その後処理する方法などがあります。 
    /// </remarks>
    public class CnObjects
    {
        /// <summary>Fedオブジェクトリストのインスタンス</summary>
        private CxObjectList cxObjectList = null;
        /// <summary>オブジェクトのリスト</summary>
        private List<CnObject> list = new List<CnObject>();
        /// <summary>名前管理のリスト</summary>
        private Dictionary<string, CnObject> nameList = new Dictionary<string, CnObject>();

        /// <summary>フィールドのリスト</summary>
        private CnFields cnFields = new CnFields();

        internal CnObjects()
        {
        }

        #region プロパティ

        /// <summary>
        ///インデクサです。
        /// </summary>
        /// <param name="index">取得する要素(オブジェクト)のインデックス</param>
        /// <returns>Indexに対応するオブジェクトクラス</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定したインデックスに該当するオブジェクトが存在しない場合。
        /// </exception>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public CnObject this[int index]
        {
            get
            {
                // Only the upper bound is checked before the lookup; an index equal to or above
                // Count is reported as an Index CnException.
                if (index >= this.list.Count)
                {
                    CoReports.WriteLogProperty(1, index, new CnException("Alvovia.CnDraw.Error.Index"));
                }
                CoReports.WriteLogProperty(1, list[index], null);
                return this.list[index];
            }
        }

        /// <summary>
        /// インデクサです。
        /// </summary>
        /// <param name="name">取得する要素(オブジェクト)の名前</param>
        /// <returns>取得する要素(オブジェクト)</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定した名前に該当するオブジェクトが存在しない場合。
        /// </exception>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public CnObject this[string name]
        {
            get
            {
                CoReports.NullCheck(name);
                CnObject obj = null;
                try
                {
                    // This log call runs before the lookup, so it records obj while it is still
                    // null.
                    CoReports.WriteLogProperty(1, obj, null);
                    // A group member's name resolves to its group wrapper, as registered in
                    // SetMember.
                    if (nameList.ContainsKey(name))
                    {
                        obj = nameList[name];
                    }
                }
                catch
                {
                }
                finally
                {
                    // An unregistered name leaves obj null, so an ObjectNotFound CnException with
                    // the name goes to the log. The empty catch keeps lookup errors from leaving
                    // the getter before this check.
                    if (obj == null)
                    {
                        CoReports.WriteLogProperty(1, name, new CnException("Alvovia.CnDraw.Error.ObjectNotFound"));
                    }
                }
                return obj;
            }
        }

        /// <summary>
        /// コレクション内の設定されているオブジェクトの数を取得します。 (ReadOnly)
        /// </summary>
        /// <value>コレクション内の設定されているオブジェクトの数</value>
        public long Count
        {
            get
            {
                // Returned as long, widened from the list's int count.
                CoReports.WriteLogProperty(1, list.Count, null);
                return this.list.Count;
            }
        }

        #endregion プロパティ

        /// <summary>
        /// インデックスによって、コレクション内の項目を返します。
        /// </summary>
        /// <param name="index">取得する要素(オブジェクト)のインデックス</param>
        /// <returns>Indexに対応するオブジェクトクラス</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定したインデックスに該当するオブジェクトが存在しない場合。
        /// </exception>
        public CnObject Item(int index)
        {
            return this[index];
        }

        /// <summary>
        /// 名前によって、コレクション内の項目を返します。
        /// </summary>
        /// <param name="name">取得する要素(オブジェクト)の名前</param>
        /// <returns>取得する要素(オブジェクト)</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定した名前に該当するオブジェクトが存在しない場合。
        /// </exception>
        public CnObject Item(string name)
        {
            return this[name];
        }
        /// <summary>
        /// 指定したコレクションを反復処理する列挙子を返します。
        /// </summary>
        /// <returns>コレクションを反復処理する列挙子インスタンス。</returns>
        public System.Collections.IEnumerator GetEnumerator()
        {
            // Enumerates only the top-level list, so group members are reached through their group
            // and not listed separately.
            CoReports.WriteLogProperty(1, list.GetEnumerator(), null);
            return this.list.GetEnumerator();
        }

        internal void SetMember(CnLayer cnLayer, CxObjectList objectList)
        {
            this.cxObjectList = objectList;
            // outLogFlg is cleared here and again for each object before its wrapper is built.
            CoReports.Logger.outLogFlg = false;
            // Only objects on a printer (Lp) layer get a draw object and the layer's grid spacing
            // applied during registration.
            bool lpLayer = cnLayer.LayerMode == ConLayerMode.Lp;
            long spaceX = cnLayer.GridSpacingX;
            long spaceY = cnLayer.GridSpacingY;

            foreach (CxObject o in objectList)
            {
                CoReports.Logger.outLogFlg = false;
                CnObject cn = null;
                // Text and Label both become CnText, Data and DataField become CnDataField, and
                // Box and RoundBox become CnBox. A QR becomes CnParentQR when Divide is set,
                // otherwise CnQRField. Any other type hits continue and is never registered.
                switch (o.ObjectType)
                {
                    case EmObjectType.Line:
                        cn = new CnLine();
                        break;
                    case EmObjectType.Circle:
                        cn = new CnCircle();
                        break;
                    case EmObjectType.Arc:
                        cn = new CnArc();
                        break;
                    case EmObjectType.Text:
                    case EmObjectType.Label:
                        cn = new CnText();
                        break;
                    case EmObjectType.LabelField:
                        cn = new CnTextField();
                        break;
                    case EmObjectType.List:
                        cn = new CnListField();
                        break;
                    case EmObjectType.Data:
                    case EmObjectType.DataField:
                        cn = new CnDataField();
                        break;
                    case EmObjectType.Poly:
                        cn = new CnPolygon();
                        break;
                    case EmObjectType.Image:
                        cn = new CnImage();
                        break;
                    case EmObjectType.ImageField:
                        cn = new CnImageField();
                        break;
                    case EmObjectType.Barcode:
                        cn = new CnBarcode();
                        break;
                    case EmObjectType.BarcodeField:
                        cn = new CnBarcodeField();
                        break;
                    case EmObjectType.QR:
                    case EmObjectType.QRField:
                        if (((CxQR)o).Divide)
                        {
                            cn = new CnParentQR();
                        }
                        else
                        {
                            cn = new CnQRField();
                        }
                        break;
                    case EmObjectType.Box:
                    case EmObjectType.RoundBox:
                        cn = new CnBox();
                        break;
                    case EmObjectType.Group:
                        cn = new CnGroup();
                        break;
                    default:
                        continue;
                }
                //FedObjectをセットし、描画オブジェクトを作成
                cn.SetMember(cnLayer, o);
                if (lpLayer)
                {//プリンタレイヤ
                    cn.SetDrawObject();
                    cn.SetLayerMode(spaceX, spaceY);
                }

                // Dictionary.Add throws ArgumentException for a name already present, so names
                // must be unique within this collection, including the member names of its groups
                // added below.
                this.Add(o.Name, cn);

                // Only the group's direct members are mapped; names inside a nested group stay in
                // that nested group's own collection.
                if (cn is Group)
                {
                    Group group = cn as Group;
                    foreach (CnObject cnObject in group.CnObjects)
                    {
                        // Each member's name maps to the group object itself, so looking up a
                        // member name returns its group; the group appears only once in the list.
                        nameList.Add(cnObject.Name, cn);
                    }
                }
            }
        }

        internal void ObjectDrawSeqChange()
        {
            // Collections not filled by SetMember, such as those made by GetObjectList, keep
            // cxObjectList null and are left unchanged.
            if (cxObjectList == null)
            {
                return;
            }
            // Each pass moves the wrapper of the i-th Fed object to the end, so the list ends in
            // Fed order. With list [B, A] and Fed list [A, B], pass 0 moves A, giving [B, A], and
            // pass 1 moves B, giving [A, B].
            for (int i = 0; i < list.Count; i++)
            {
                // Assumes cxObjectList has at least as many entries as list. Group members are
                // registered by name only, so they add no entries to list.
                CxObject fedObject = cxObjectList[i];
                // The inner loop reads the logging Count property on every step and stops at the
                // first wrapper whose cxObject is the same reference.
                for (int j = 0; j < this.Count; j++)
                {
                    CnObject obj = this.list[j];
                    if (obj.cxObject == fedObject)
                    {
                        list.Remove(obj);
                        list.Add(obj);
                        break;
                    }
                }
            }
        }

        internal void Add(CnObject cnObject)
        {
            // Registers the object under its Fed object's name, with the same duplicate-name rule
            // as SetMember.
            this.Add(cnObject.cxObject.Name, cnObject);
        }

        internal void ListClear()
        {
            // All three collections are emptied, but cxObjectList keeps its reference.
            list.Clear();
            nameList.Clear();
            cnFields.ListClear();
        }
        internal CnObjects GetObjectList<T>(bool asSubClass) where T : class
        {
            // The result is a new collection that shares the same wrapper instances and has a null
            // cxObjectList.
            CnObjects objList = new CnObjects();
            foreach(CnObject obj in this)
            {
                T t = obj as T;
                if (t != null)
                {//特定オブジェクトの場合
                    // With asSubClass false, only objects whose runtime type is exactly T are
                    // kept, and instances of classes derived from T are dropped.
                    if (asSubClass || t.GetType() == typeof(T))   //サブクラスもだす or 特定クラスのみ
                        objList.Add(obj);
                }
            }
            return objList;
        }
        private void Add(string name, CnObject cnObject)
        {
            list.Add(cnObject);
            nameList.Add(name, cnObject);

            // Objects implementing IField are also kept in cnFields, which ListClear empties along
            // with the list and the names.
            if (cnObject is IField)
            {
                cnFields.Add((IField)cnObject);
            }
        }

        internal CnFields CnFields
        {
            get {
                CoReports.WriteLogProperty(2, cnFields, null);
                return cnFields; }
        }
    }
}
