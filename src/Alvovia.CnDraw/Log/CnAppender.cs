namespace Alvovia.CnDraw.Log {
	using System;

	using Alvovia.CnDraw.Constants;
	using Alvovia.CnDraw.Object;

	/// <summary>
	/// 出力先の抽象クラス.
	/// </summary>
	public abstract class CnAppender : IDisposable {

		///<summary>
		/// オプションをアクティベートします。.
		///</summary>
		public abstract void ActivateOptions();

		/// <summary>
		/// 引数msgの内容を出力します.
		/// </summary>
		/// <param name="msg">引数</param>
		/// <param name="level">ログの出力レベル</param>
		public abstract void WriteLogMessage(String msg, ConLoggingLevel level);

		/// <summary>
		/// CnAppenderオブジェクトの新しいインスタンスを初期化します.
		/// </summary>
		public CnAppender() {
			//noop
		}

		/// <summary>
		/// ファイルアペンダーを取り外す処理実際の処理はサブクラスで行います
		/// </summary>
		/// <param name="sender">呼び出し元オブジェクト</param>
		/// <param name="e">引数</param>
		/// <remarks> 	
		/// ファイルアペンダーを取り外す処理実際の処理はサブクラスで行います。
		/// </remarks>
		internal virtual void OnRemoved(Object sender, EventArgs e) {
			//noop
		}

		/// <summary>
		/// 開いているストリームがあれば閉じます.
		/// </summary>
		public virtual void Dispose() {
			//noop
		}	
	}
}
