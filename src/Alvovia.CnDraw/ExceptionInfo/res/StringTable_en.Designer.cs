namespace Alvovia.CnDraw.ExceptionInfo.res {
    
    
    /// <summary>
    ///   厳密に型指定されたリソース クラスです。文字列を検索する作業などを行います。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class StringTable_en {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal StringTable_en() {
        }
        
        /// <summary>
        ///   このクラスで使われているキャッシュされた ResourceManager のインスタンスを
        ///   返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Alvovia.CnDraw.ExceptionInfo.res.StringTable_en", typeof(StringTable_en).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   このクラスを使用してすべてのリソース検索に対して現在のスレッドの CurrentUICulture
        ///   プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string Alvovia_CnDraw_Error_BarcodeChar {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.BarcodeChar", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_BarcodeLength {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.BarcodeLength", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_BarcodeRange {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.BarcodeRange", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_CnFormNotFound {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.CnFormNotFound", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_CreateDocument {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.CreateDocument", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Directory {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Directory", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Document {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Document", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Encoding {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Encoding", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Exception {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Exception", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Form {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Form", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_FormAlreadyClosed {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.FormAlreadyClosed", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Index {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Index", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InjusticeDataFile {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InjusticeDataFile", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalActiveLayerLp {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalActiveLayerLp", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdAdjustType {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdAdjustType", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdAlignment {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdAlignment", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdAngle {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdAngle", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdCellHeight {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdCellHeight", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdCellWidth {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdCellWidth", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdCorrectHeight {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdCorrectHeight", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdCorrectWidth {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdCorrectWidth", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdDataDivide {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdDataDivide", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdEccLevel {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdEccLevel", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdEndColumn {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdEndColumn", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdEndRow {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdEndRow", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdExistsChild {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdExistsChild", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdFigureType {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdFigureType", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdFontName {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdFontName", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdForm {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdForm", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdMethods {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdMethods", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdMinimumBarWidth {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdMinimumBarWidth", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdNotExistsChild {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdNotExistsChild", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdNumColumns {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdNumColumns", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdNumRows {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdNumRows", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalidPassword {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalidPassword", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdPdfCryptoType {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdPdfCryptoType", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdProperty {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdProperty", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdPropertyData {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdPropertyData", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdPropertyNoFileName {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdPropertyReadFile {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdPropertyReadFile", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdQRAddChild {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdQRAddChild", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdQRDivideOver {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdQRDivideOver", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdQRNotDivide {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdQRNotDivide", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdQROtherChild {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdQROtherChild", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdQRRemoveChild {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdQRRemoveChild", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdReplaceCharacter {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdReplaceCharacter", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdRoundSize {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdRoundSize", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdSize {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdSize", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdStartColumn {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdStartColumn", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdStartRow {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdStartRow", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdText {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdText", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdURLData {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdURLData", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdVerticalAlignment {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdVerticalAlignment", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdVisibleColumns {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdVisibleColumns", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalIdVisibleRows {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalIdVisibleRows", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_InvalPropertyFontSize {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.InvalPropertyFontSize", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Job {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Job", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_JobAlreadyStarted {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.JobAlreadyStarted", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_JobNoPage {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.JobNoPage", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_JobNoPageBreak {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.JobNoPageBreak", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_JobNotStarted {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.JobNotStarted", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_LayerNotFound {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.LayerNotFound", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_MergeCell {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.MergeCell", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_NoPrinter {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.NoPrinter", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_NotDataFile {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.NotDataFile", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_NotFile {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.NotFile", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_ObjectNotFound {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.ObjectNotFound", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_OpenDataException {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.OpenDataException", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_OpenDocument {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.OpenDocument", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_OpenExtCharFile {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.OpenExtCharFile", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_OpenForm {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.OpenForm", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_PageNotFound {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.PageNotFound", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Printer {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Printer", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_PrinterNotFound {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.PrinterNotFound", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_ReadDocument {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.ReadDocument", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_ReadOnly {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.ReadOnly", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_ReleaseMergeCell {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.ReleaseMergeCell", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Security {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Security", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_SystemException {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.SystemException", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_TiffCompType {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.TiffCompType", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_TiffResolutionRange {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.TiffResolutionRange", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_TrialOutputPdf {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.TrialOutputPdf", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_TrialOutputTiff {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.TrialOutputTiff", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_Unsupported {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.Unsupported", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_URL {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.URL", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Error_WriteDocument {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Error.WriteDocument", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Config {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Config", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_EndLogMsg {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.EndLogMsg", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Fine {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Fine", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Finer {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Finer", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Finest {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Finest", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Info {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Info", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_NoReturnValue {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.NoReturnValue", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Severe {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Severe", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_StartLogMsg {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.StartLogMsg", resourceCulture);
            }
        }
        
        internal static string Alvovia_CnDraw_Log_Warning {
            get {
                return ResourceManager.GetString("Alvovia.CnDraw.Log.Warning", resourceCulture);
            }
        }
    }
}
