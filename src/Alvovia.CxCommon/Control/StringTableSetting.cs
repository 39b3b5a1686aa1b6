/*
 * Looks up display strings for Windows Forms controls in a resource string table and applies them.
 * The lookup key is a prefix plus the control's Name. The default constructor uses the built-in
 * table with prefix "Alvovia.CxCommon.Control.", while the other constructor takes both the table
 * and the prefix from the caller.
 */
using System.Resources;
using System.Reflection;

namespace Alvovia.CxCommon.Control
{
    public class StringTableSetting
    {

        private const string BASENAME_DEFAULT = "Alvovia.CxCommon.Control.res.StringTable_Control";
        private Alvovia.CxCommon.Util.StringTable stringTable;
        /// <summary>
        /// This is the key prefix. The three-argument constructor replaces it.
        /// </summary>
        private string nameSpace = "Alvovia.CxCommon.Control.";


        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="resourceName"></param>
        /// <param name="assembly"></param>
        /// <param name="idNameSpace"></param>
        public StringTableSetting(string resourceName, Assembly assembly, string idNameSpace)
        {
            stringTable = new Alvovia.CxCommon.Util.StringTable(resourceName, assembly);
            nameSpace = idNameSpace;
        }


        /// <summary>
        /// Uses the built-in control string table, with lookup keys starting
        /// "Alvovia.CxCommon.Control.".
        /// </summary>
        public StringTableSetting()
        {
            stringTable = new Alvovia.CxCommon.Util.StringTable(BASENAME_DEFAULT, Assembly.GetExecutingAssembly());
        }


        /// <summary>
        /// Controlのテキストを文字テーブルから取得した値に設定する
        /// </summary>
        /// <param name="control"></param>
        public void SetControlString(System.Windows.Forms.Control control)
        {
            // Passing no tooltip means only the control's Text can change.
            SetControlString(control, null);
        }
        /// <summary>
        /// Controlのテキストを文字テーブルから取得した値に設定する
        /// </summary>
        /// <param name="control"></param>
        /// <param name="toolTip"></param>
        public void SetControlString(System.Windows.Forms.Control control, System.Windows.Forms.ToolTip toolTip)
        {
            // Any exception from the lookup or the assignments is swallowed. A tooltip already set
            // stays set even if the Text assignment then fails.
            try
            {

                // With the default prefix, a control named btnOk gives the key
                // "Alvovia.CxCommon.Control.btnOk".
                string strKey = nameSpace + control.Name;


                // 文字テーブルから文字列を取得
                string newString = stringTable.GetString(strKey);
                // 取得出来なかった場合は、処理しない（既存の文字列を使用する）
                if (newString == null || newString.Length == 0)
                {
                    return;
                }

                // ツールチップの設定
                if (toolTip != null)
                {
                    string s = toolTip.GetToolTip(control);
                    // Only a tooltip that already has text gets the new string. That string is the
                    // same one that goes to Text below.
                    if (s.Length > 0)
                    {
                        toolTip.SetToolTip(control, newString);
                    }
                }

                // A ComboBox or TextBox never has its Text changed, and a ButtonBase only when it
                // has no Image. Their tooltips are still updated above.
                if (control is System.Windows.Forms.ComboBox)
                    return;
                else if (control is System.Windows.Forms.TextBox)
                    return;
                else if (control is System.Windows.Forms.ButtonBase)
                    if (((System.Windows.Forms.ButtonBase)control).Image != null)
                        return;

                // ラベル、ボタンに文字列を設定
                control.Text = newString;
            }
            catch
            {
            }
        }

        public void SetControlString(System.Windows.Forms.MenuItem menuItem)
        {
        }
    }
}
