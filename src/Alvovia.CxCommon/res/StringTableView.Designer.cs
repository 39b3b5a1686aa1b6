namespace Alvovia.CxCommon.res {
    using System;
    
    
    /// <summary>
    ///   一個強型別的資源類別，用以查詢當地語系化的字串等。
    /// </summary>
    // 這個類別是自動產生的，是利用 StronglyTypedResourceBuilder
    // 類別透過像是 ResGen 或 Visual Studio 的工具。
    // 若要加入或移除成員，請編輯您的 .ResX 檔，然後重新執行 ResGen
    // (利用 /str 選項)，或重建您的 VS 專案。
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class StringTableView {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal StringTableView() {
        }
        
        /// <summary>
        ///   傳回這個類別所使用的快取的 ResourceManager 執行個體。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Alvovia.CxCommon.res.StringTableView", typeof(StringTableView).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   覆寫當前執行緒的 CurrentUICulture 屬性，對
        ///   所有資源查閱執行緒進行覆寫。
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
        
        /// <summary>
        ///   查詢類似 Clockwise rotation of a page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Clockwise {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Clockwise", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Close the print preview window and return to the control module 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Close {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Close", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Close all Windows 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_CloseAll {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.CloseAll", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Manager default 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Configuration {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Configuration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Copy the current drawing module selected to the clip 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Copy {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Copy", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Counterclockwise rotation a page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Counterclockwise {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Counterclockwise", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Cut the current drawing module selected to the clip 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Cut {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Cut", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Delete the currently selected drawing module 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Delete {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Delete", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the first page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_FirstPage {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.FirstPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Zoom in order to display the entire page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_FitHeight {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.FitHeight", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Zoom wide so that the page fits 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_FitWidth {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.FitWidth", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the last page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_LastPage {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.LastPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Whether or not the drawing module 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_MainBar {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.MainBar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the next page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_NextPage {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.NextPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Next view 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_NextTab {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.NextTab", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Open data from file 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Open {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Open", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Whether or not the scale bar and page controls display 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_PageBar {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.PageBar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Print preview 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_PageDisplay {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.PageDisplay", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Edit page margins and orientation 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_PageSetUp {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.PageSetUp", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Pastes the current drawing module from the clip to a blank 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Paste {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Paste", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the positio X of mouse pointer 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Position {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Position", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the previous page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_PrevPage {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.PrevPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Prev view 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_PrevTab {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.PrevTab", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 The print report 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Print {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Print", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Viewing direction switch 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_RotateView {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.RotateView", resourceCulture);
            }
        }
        
        internal static string Alvovia_CxCommon_View_StatusMsg_Scale {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Scale", resourceCulture);
            }
        }
        
        internal static string Alvovia_CxCommon_View_StatusMsg_ScaleBar {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.ScaleBar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Find 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_SearchString {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.SearchString", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show one page at a time 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_SinglePage {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.SinglePage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Whether or not the status bar displays 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_StatusBar {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.StatusBar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Whether or not the tree view displays 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_TreeView {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.TreeView", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Two pages require to turn the view 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Turn180degrees {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Turn180degrees", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show two facing pages 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_TwoPages {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.TwoPages", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 The version of choice 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Version {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Version", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 End 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_ViewerEnd {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.ViewerEnd", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Show the whole page 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_Whole {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.Whole", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Stacked arrangements 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_WindowCascade {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.WindowCascade", resourceCulture);
            }
        }
        
        /// <summary>
        ///   查詢類似 Horizontal arrangements 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_WindowHorz {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.WindowHorz", resourceCulture);
            }
        }

        /// <summary>
        ///   查詢類似 Vertical arrangements 的當地語系化字串。
        /// </summary>
        internal static string Alvovia_CxCommon_View_StatusMsg_WindowVert {
            get {
                return ResourceManager.GetString("Alvovia.CxCommon.View.StatusMsg.WindowVert", resourceCulture);
            }
        }
    }
}
