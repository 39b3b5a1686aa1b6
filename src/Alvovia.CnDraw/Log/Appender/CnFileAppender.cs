/*
 * Writes log lines to a text file. A new appender holds only settings. ActivateOptions resolves
 * the file name against the current directory when it is not already a full path, creates the file
 * if it is missing, and opens a synchronized, auto-flushing writer that WriteLogMessage uses.
 * Dispose, the finalizer and OnRemoved close that writer and clear it. Clearing it is what allows
 * a later ActivateOptions call to open a file again with changed settings.
 */
using System;
using System.IO;
using System.Text;
using Alvovia.CnDraw.Object;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Log;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.Log.Appender {


	/// <summary>
	/// 出力先をファイルとするアペンダー.
	/// </summary>
	public class CnFileAppender : CnAppender {

		//ログファイルの名称
		private String logFileName;

		//継続して書き込んでいくか否か
		private Boolean writeAppend;
		
		//文字エンコード
		private String encoding;
		private System.Text.Encoding encode;
		//継続して書き込んでいくか否か
		private Boolean inWriteAppend;

		//ファイル出力するための変数
		private TextWriter sw;

		// ファイル名取得
		private GetFile getFile = new GetFile();

		//ファイル名
		private string fullPath = "";


		/// <summary>
		/// CnFileAppenderオブジェクトの新しいインスタンスを初期化します.
		///</summary>
		public CnFileAppender() {
			this.logFileName = "CoReportsLog.txt";
			this.writeAppend = true;
			this.inWriteAppend = true;
			// The default is the web name of Encoding.Unicode (UTF-16). It is turned back into an
			// Encoding only in ActivateOptions.
			this.encoding = System.Text.Encoding.Unicode.WebName;
		}

		~CnFileAppender() {
			this.Dispose();
		}

		/// <summary>
		/// ログ出力ファイル名プロパティを設定および取得します.
		/// </summary>
		public String LogFileName{
			get {
				return this.logFileName;
			}
		
			set	{
				CoReports.NullCheck(value);
				this.logFileName = value;
			}
		}

		/// <summary>
		/// 継続して書き込んでいくか否かを設定および取得します.
		/// </summary>
		public Boolean WriteAppend {
			get {
				return this.writeAppend;
			}
		
			set {
				this.writeAppend = value;
				// ActivateOptions passes the inWriteAppend copy to StreamWriter, so a change here
				// affects only the next file opened.
				this.inWriteAppend = value;
			}
		}

		/// <summary>
		/// 文字のエンコードを設定および取得します.
		/// 初期値 = 	UTF-16 = "Unicode" = 1201
		///	　該当のエンコーディング表を参照してください。
		/// </summary>
		public String Encoding{
			get {
				return this.encoding;
			}
			
			set	{
				CoReports.NullCheck(value);
                this.encoding = value;
			}
		}

		///<summary>
		/// ファイルパスを正規化しストリームオブジェクトを作成し .
		///</summary>
		public override void ActivateOptions() {

			//再生不可オプション
			if (this.sw != null) {
				// Once a writer exists, this call does nothing. Changed file name, encoding or
				// append settings take effect only after Dispose or OnRemoved has cleared sw.
				return;
			}

			//ログファイルチェック
			if (this.logFileName != null && !this.logFileName.Equals("")) {
					
				// A name equal to its own full path is treated as absolute. Any other name, such
				// as the default "CoReportsLog.txt", is combined with the current directory as it
				// is at activation time.
				if (Path.GetFullPath(this.logFileName).Equals(this.logFileName)) {
					if (!File.Exists(this.logFileName)) {
						FileStream fs = new FileStream(this.logFileName, FileMode.CreateNew);
						fs.Close();
					}
					this.fullPath = this.logFileName;
				}else {
					this.fullPath = Path.Combine(Directory.GetCurrentDirectory(), this.logFileName);
					if (!File.Exists(this.fullPath)) {
						FileStream fs = new FileStream(this.fullPath, FileMode.CreateNew);
						fs.Close();
					}
				}
			}else {
				// ログファイル名未設定エラーログ出力
				throw new CnException(CnException.ERR_INVALID_PROPERTYNOFILENAME);
			}

			try {
				this.encode = System.Text.Encoding.GetEncoding(this.encoding);
			}catch (ArgumentException){
				// GetEncoding throws ArgumentException for an unknown name, and that becomes a
				// CnException with the encoding key.
				throw new CnException(CnException.ERR_ENCODING);
			}
										
            //ファイルストリームを開く
			try {
				StreamWriter sWriter = new StreamWriter(this.fullPath, this.inWriteAppend, this.encode);
				sWriter.AutoFlush = true;
			
				// AutoFlush sends each line to the file at once, and the synchronized wrapper lets
				// several threads share the one writer.
				this.sw = TextWriter.Synchronized(sWriter);
			}catch(IOException e){
				// An IOException here is only written to the console. sw then stays null, so a
				// later ActivateOptions call tries to open the file again.
				Console.WriteLine(e.Message);
			}
		}

		/// <summary>
		/// 引数msgの内容を出力します.
		/// </summary>
		/// <param name="msg">出力する内容</param>
		/// <param name="level">ログの出力レベル</param>
		public override void WriteLogMessage(String msg, ConLoggingLevel level) {
			CoReports.NullCheck(msg);

			String logMsg = CoReports.Logger.OutputMassage(msg, level);
			try {
				// Any exception from the write, for example after the stream was closed, is
				// swallowed so logging does not raise errors to the caller.
				this.sw.WriteLine(logMsg);
			
			//すでに閉じている場合
			}catch (Exception) {
				//ごめんなさい握りつぶします
			} 
		}

		/// <summary>
		/// ストリームを閉じます.
		/// </summary>
		public override void Dispose() {
			try {
				if (sw != null) {
					this.sw.Close();
					sw = null;
				}
			}catch (Exception) {
				// Clears sw even when Close throws, so the appender can still be activated again.
				sw = null;
			}
		}

		/// <summary>
		/// 例外発生時の終了処理.
		///
		/// 開いているファイルストリームオブジェクトを閉じます.
		/// </summary>
		/// <param name="sender">呼び出し元オブジェクト</param>
		/// <param name="e">引数</param>
		internal override void OnRemoved(object sender, EventArgs e) {

			if(e is CnAppenderEventArgs ){
				CnAppenderEventArgs appenderEvent = (CnAppenderEventArgs) e;
			
				// Acts only when the event names this appender. Other appenders that receive the
				// same event keep their files open.
				if (appenderEvent.GetAppender == this && sw != null) {
					this.sw.Close();
					this.sw = null;
				}
			}
		}
	}
}
