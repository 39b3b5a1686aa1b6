using System;
using System.Collections;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed {
    /// <summary>
    /// Fedextデータクラスの基礎クラス
    /// </summary>
    public class CxBaseClass : IDisposable
    {
        /// <summary>
        /// オブジェクト名
        /// </summary>
        private string name;

        /// <summary>
        /// オブジェクトのindex
        /// </summary>
        private int index;

        /// <summary>
        /// オブジェクトのロックフラグ
        /// </summary>
        /// <remarks>
        /// <para>【ロックとは】</para>
        /// <para>オブジェクトの編集をしない描画のみの設定</para>
        /// </remarks>
        private bool lockFlg;

        /// <summary>
        /// オブジェクトのID
        /// </summary>
        private ulong objectID;

        /// <summary>
        /// デフォルトのコンストラクタ
        /// </summary>
        public CxBaseClass()
        {
            // Each new object gets a fresh ID here; Copy later overwrites it with the source's ID.
            name = "";
            index = 0;
            lockFlg = false;
            CreateObjectID();
        }

        /// <summary>
        /// デストラクタ
        /// </summary>
        ~CxBaseClass()
        {
            // Dispose does nothing in this class; subclasses that override it also run it from the
            // finalizer.
            Dispose();
        }

        #region プロパティ

        /// <summary>
        /// オブジェクト名のプロパティ
        /// </summary>
        public string Name {
            get { return name; }
            set { name = value; }
        }

        /// <summary>
        /// オブジェクトのindexのプロパティ
        /// </summary>
        public int Index {
            get { return index; }
            set { index = value; }
        }

        /// <summary>
        /// オブジェクトのIDのプロパティ
        /// </summary>
        public ulong ObjectID {
            get { return objectID; }
        }
        /// <summary>
        /// オブジェクトのロックフラグのプロパティ
        /// </summary>
        public bool LockFlg {
            get { return lockFlg; }
            set { lockFlg = value; }
        }

        #endregion

        #region メソッド


#region Change
        /// <summary>
        /// 座標以外のプロパティ変更処理。座標はデザイン面からのみ
        /// </summary>
        /// <param name="before">変更クラス</param>
        /// <param name="propertyId">プロパティID</param>
        /// <param name="data">値</param>
        /// <returns>変更結果</returns>
        public virtual bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data) {

            // Index can be read through GetProperty but is never changed here; false tells the
            // caller nothing was changed.
            switch (propertyId) {

                case EmPropertyId.BaseIndex:
                    return false;       // インデックスは変更しない

                case EmPropertyId.BaseName:
                    ChangeData.ChangeSub(ref before, propertyId, ref name, data);
                    break;

                default:
                    return false;
            }
            return true;
        }

        /// <summary>
        /// 座標以外のプロパティ変更処理。座標はデザイン面からのみ
        /// </summary>
        /// <param name="propertyId">プロパティID</param>
        /// <param name="data">値</param>
        /// <returns>変更結果</returns>
        public bool ChangeProperty(EmPropertyId propertyId, object data) {

            ChangeList before = null;
            // With a null list, ChangeSub is passed no existing change list to add to.
            return ChangeProperty(ref before, propertyId, data);
        }

        /// <summary>
        /// 座標以外のプロパティ取得処理
        /// </summary>
        /// <param name="propertyId">プロパティID</param>
        /// <param name="data">値</param>
        /// <returns>成否</returns>
        public virtual bool GetProperty(EmPropertyId propertyId, ref object data) {
            switch (propertyId) {
                case EmPropertyId.BaseIndex:
                    data = index;
                    break;
                case EmPropertyId.BaseName:
                    data = name;
                    break;
                default:
                    return false;
            }
            return true;
        }

        /// <summary>
        /// 座標以外のプロパティ一括変更処理
        /// </summary>
        /// <param name="list">プロパティリスト</param>
        /// <param name="before">変更クラス</param>
        /// <remarks>
        /// <para>【表示を伴わない処理です】</para>
        /// <para>変更をかける場合は必ず表示処理を行う事。</para>
        /// </remarks>
        public void Change(SortedList list, ChangeList before) {
            // SortedList keys must be EmPropertyId values. IDs not handled by the class are
            // skipped without error.
            for (int i = 0; i < list.Count; i++) {
                EmPropertyId Id = (EmPropertyId)list.GetKey(i);
                ChangeProperty(ref before, Id, list[Id]);
            }
        }

        /// <summary>
        /// コピー処理。継承して、個々のコピー処理を記述すること。
        /// </summary>
        /// <param name="obj">コピー元のクラス</param>
        public virtual void Copy(CxBaseClass obj) {
            // The object ID is copied as well, so after Copy both objects have the same ObjectID.
            name = obj.name;
            index = obj.index;
            // ロックフラグは対象としない。逆に重要。
            objectID = obj.objectID;
        }
#endregion

        /// <summary>
        /// クローン処理。継承して、個々のクローン処理を記述すること。
        /// </summary>
        public virtual CxBaseClass Clone() {

            // The base class always returns null; only subclasses return a real copy.
            return null;
        }


        /// <summary>
        /// ユニークなIDを生成
        /// </summary>
        /// <remarks>
        /// <para>呼び出し式と同時実行するとGetHashCode()が同一のため</para>
        /// <para>ユニークにならない対策としてランダム数値を付加</para>
        /// </remarks>
        public void CreateObjectID() {
            // The sum of time, hash and a random value makes collisions unlikely but not
            // impossible. The ulong addition wraps unchecked on overflow.
            objectID = (ulong)DateTime.Now.ToFileTimeUtc() + (ulong)GetHashCode() + (ulong)ranId.Next();
        }

        /// <summary>
        /// ランダム数値の生成
        /// </summary>
        private static Random ranId = new Random();

        #endregion

        #region IDisposable の実装
        /// <summary>
        /// 実質的なリソースの解放を行います。
        /// </summary>
        /// <remarks>
        /// 呼ばれる必要はないけど、呼ばれても OK
        /// </remarks>
        public virtual void Dispose() { }

        #endregion // IDisposable の実装

    }
}
