namespace Alvovia.CxCommon.Change
{
    /// <summary>
    /// Undo項目之類型
    /// </summary>
    public enum EmUndoType
    {
        /// <summary>
        /// Values are implicit from position (objectAdd is 0), so inserting or reordering members
        /// renumbers every member after it.
        /// </summary>
        objectAdd, //object add
        objectDelete,//object delete
        objectChange,//object change (propery etc.)
        objectRectMove,//object rect change(area tool etc.)
        /// <summary>
        /// groupStart and groupEnd are separate members, so each group needs both steps recorded.
        /// </summary>
        groupStart,//object group start
        groupEnd,//object group end
        layerAdd,//new layer
        layerDelete,//layer delete
        layerChange,
        layerSeqChange,
        objectSeqChange,//object is up or down
        objectChildChange, //child object is up or down
    }
}
