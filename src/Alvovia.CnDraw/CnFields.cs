/*
 * Holds a form's field objects in two places: a list for lookup by position and enumeration, and a
 * dictionary keyed by each field's name. Add writes to both, so names must be unique, because
 * Dictionary.Add throws on a duplicate key. Count reads the dictionary, and a failed lookup is
 * reported through the property log while the returned value stays null.
 */
namespace Alvovia.CnDraw {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using Alvovia.CxCommon.Draw;
    using Alvovia.CxCommon.Fed.Object;
    using Alvovia.CnDraw.Object;
    using Alvovia.CnDraw.ExceptionInfo;

    /// <summary>
    /// CnFormのフィールドオブジェクトコレクションを表します。
    /// </summary>
    public class CnFields {

        /// <summary>コレクション</summary>
        private List<Alvovia.CnDraw.Object.IField> fieldList = new List<IField>();
        /// <summary>名称を格納するコレクション</summary>
        private Dictionary<string, IField> fieldTable = new Dictionary<string, IField>();


        /// <summary>
        /// Internal, so only this assembly creates and fills the collection.
        /// </summary>
        internal CnFields() {
        }

        /// <summary>
        /// 指定されたフィールドオブジェクトを取得します。
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public IField this[int index] {
            get {
                return Item(index);
            }
        }

        /// <summary>
        /// 指定されたフィールドオブジェクトを取得します。
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public IField this[string name] {
            get {
                return Item(name);
            }
        }

        /// <summary>
        /// コレクションの項目の数量を取得します。
        /// </summary>
        public long Count {
            get {
                CoReports.WriteLogProperty(1, fieldTable.Count, null);
                return fieldTable.Count;
            }
        }



        #region メソッド

        /// <summary>
        /// 指定されたフィールドオブジェクトを取得します。
        /// </summary>
        public IField Item(int index) {
            IField tmpFieldObj = null;
            try {
                // An out-of-range index is caught and reported with the Index error key.
                tmpFieldObj = fieldList[index];
                CoReports.WriteLogProperty(1, index, null);
            } catch {
                CoReports.WriteLogProperty(1, index, new CnException("Alvovia.CnDraw.Error.Index"));
            }
            return tmpFieldObj;
        }


        /// <summary>
        /// 指定されたフィールドオブジェクトを取得します。
        /// </summary>
        public IField Item(string name) {
            IField tmpFieldObj = null;
            try {
                // A missing name throws KeyNotFoundException, which is caught and reported as an
                // object that was not found.
                tmpFieldObj = fieldTable[name];
                CoReports.WriteLogProperty(1, name, null);
            } catch { 
                CoReports.WriteLogProperty(1, name, new CnException("Alvovia.CnDraw.Error.ObjectNotFound")); 
            }
            return tmpFieldObj;
        }

        /// <summary>
        /// ループで利用するMoveNextメソッドをサポートするループを取得します。
        /// </summary>
        public IEnumerator GetEnumerator() {
            CoReports.WriteLogProperty(1, fieldList.GetEnumerator(), null);
            return fieldList.GetEnumerator();
        }

        #endregion

        internal void Add(IField fieldObj) {
            fieldList.Add(fieldObj);
            // The field is cast to CnObject to get its Name for the dictionary key.
            fieldTable.Add(((CnObject)fieldObj).Name, fieldObj);
        }

        internal void ListClear() {
            fieldList.Clear();
            fieldTable.Clear();
        }

        //出力確認用データ設定
        internal void SetDummyData() {
            CnQRField cqf;

            // Iterates through this class's own GetEnumerator, so each pass also writes a log
            // entry.
            foreach(IField filed in this) {
                EmObjectType type = ((CnObject)filed).cxObject.ObjectType;
                // QR fields first check how their data is divided. Any failure is swallowed, so
                // the remaining fields still get dummy data.
                if(type == EmObjectType.QR) {
                    cqf = (CnQRField)filed;

                    try {
                        cqf.CheckDataDivide();
                        cqf.SetDummyData();
                    }
                    catch {
                    }
                } else {
                    filed.SetDummyData();
                }
            }
        }
    }
}
