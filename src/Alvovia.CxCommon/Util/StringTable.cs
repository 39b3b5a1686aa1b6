/*
 * Looks up localized strings through a ResourceManager whose base name is chosen once, at
 * construction. Every constructor passes a base name and an assembly to SetResourceManager, using
 * the default base name or the executing assembly when none is given. SetResourceManager first
 * checks the current culture and then builds the manager, appending "_en" to the base name for
 * cultures it does not treat as Japanese.
 */
using System;
using System.Globalization;
using System.Reflection;
using System.Resources;

namespace Alvovia.CxCommon.Util{

	/// <summary>
	/// StringTable の概要の説明です。
	/// </summary>
	public class StringTable{
		
		private const String BASENAME_DEFAULT = "Alvovia.CxCommon.res.StringTable";
		private ResourceManager rm;
        // 日本語出力 or 英語出力判定フラグ
        private bool japanease = true;
		
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public StringTable(string resourceName, Assembly assembly){
			SetResourceManager(resourceName, assembly);}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public StringTable(string resourceName){
			SetResourceManager(resourceName, Assembly.GetExecutingAssembly());}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public StringTable(){
			SetResourceManager(BASENAME_DEFAULT, Assembly.GetExecutingAssembly());}

        /// <summary>
        /// 現在の出力が日本語出力か英語出力かどうかを判定する
        /// </summary>
        /// <returns>True:日本語出力、False:英語出力</returns>
        public bool IsJapanease()
        {
            return japanease;
        }

        /// <summary>
        /// 英語出力の場合に追加する文字列
        /// </summary>
        /// <returns>"_en"</returns>
        private string GetLanguageString()
        {
            string language = string.Empty;

            // 文言探すのは日本語なら通常のString、それ以外ならString_enになるように調整
            if (!this.IsJapanease())
            {
                language = "_en";
            }

            return language;
        }

		//リソースマネージャを作ります
		protected void SetResourceManager(string baseName, Assembly assembly){
            // This check must come before the manager is built, because GetLanguageString reads
            // the flag it clears; any culture whose LCID is neither of the two values checked
            // switches to the English resource set.
            if (System.Globalization.CultureInfo.CurrentCulture.LCID != 17 &&
                System.Globalization.CultureInfo.CurrentCulture.LCID != 1041)
            {
                // 日本語以外であれば英語にする
                japanease = false;
            }

		    // For example, the parameterless constructor under a culture with another LCID gets
		    // the base name BASENAME_DEFAULT followed by "_en".
		    rm = new ResourceManager(baseName + GetLanguageString(), assembly);
        }

		//キーと対応する文字列を返す
		public string GetString(string key){
			// Uses the resource set chosen at construction; a missing key gives ResourceManager's
			// usual null result.
			return rm.GetString(key);}
	}
}
