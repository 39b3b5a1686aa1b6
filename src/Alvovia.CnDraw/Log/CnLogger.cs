using System;
using System.Text;
using System.Reflection;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.Log;
using Alvovia.CnDraw.Log.Appender;

namespace Alvovia.CnDraw.Log
{
	/// <summary>
	/// 帳票デザイナおよび帳票印刷モジュールログ出力クラス
	/// </summary>
	/// <remarks>
	/// log4netの機能の一部を移植する。
	/// 但し、ログの初期化機能は帳票ランタイムにはログ出力XMLファイルがないので
	/// 最初にコンソールアペンダを使用して暫定ログ出力させて、帳票初期化処理の時点でそれ以降は
	/// 指定されたログ出力方法でログを出力する。
	/// 帳票ランタイム側初期化処理にログ出力方法を指定するメソッドを用意することが必須。
	/// </remarks>
	public class CnLogger
	{
		/// <summary>メッセージ文字列リソースのベース名</summary>
		private const string BASENAME_DEFAULT = "Alvovia.CnDraw.ExceptionInfo.res.StringTable";
		/// <summary>ログメッセージ</summary>
		/// <remarks>
		/// 対象メソッド開始時メッセージキー
		/// </remarks>
		private const string START_LOG_MSG = "Alvovia.CnDraw.Log.StartLogMsg";
		/// <summary>対象メソッド終了時メッセージキー</summary>
		private const string END_LOG_MSG = "Alvovia.CnDraw.Log.EndLogMsg";
		/// <summary>
		/// 致命的なエラー発生時メッセージキー
		/// </summary>
		private const string LOG_SEVERE = "Alvovia.CnDraw.Log.Severe";
		/// <summary>
		/// 警告発生時メッセージキー
		/// </summary>
		private const string LOG_WARNING = "Alvovia.CnDraw.Log.Warning";
		/// <summary>
		/// 情報メッセージ出力時メッセージキー
		/// </summary>
		private const string LOG_INFO = "Alvovia.CnDraw.Log.Info";
		/// <summary>
		/// 構成情報メッセージ出力時メッセージキー
		/// </summary>
		private const string LOG_CONFIG = "Alvovia.CnDraw.Log.Config";
		/// <summary>
		/// 追跡メッセージ（レベル１）出力時メッセージキー
		/// </summary>
		private const string LOG_FINE = "Alvovia.CnDraw.Log.Fine";
		/// <summary>
		/// 追跡メッセージ（レベル２）出力時メッセージキー
		/// </summary>
		private const string LOG_FINER = "Alvovia.CnDraw.Log.Finer";
		/// <summary>
		/// 追跡メッセージ（レベル３）出力時メッセージキー
		/// </summary>
		private const string LOG_FINEST = "Alvovia.CnDraw.Log.Finest";
		/// <summary>
		/// 対象メソッドの戻り地無し時メッセージキー
		/// </summary>
		private const string LOG_NO_RETURN_VALUE = "Alvovia.CnDraw.Log.NoReturnValue";
		/// <summary> StringTableインスタンス</summary>
		private StringTable stringTable;
		/// <summary>ログ出力レベル</summary>
		private ConLoggingLevel logLevel;
		/// <summary>ログ出力区分</summary>
		internal bool outLogFlg;
		/// <summary>エラー情報（循環処理防止用）</summary>
		private System.Exception lastException;
		/// <summary>ログ出力クラスを格納する配列（Array）</summary>
		private ArrayList appenderList = new ArrayList();

		/// <summary>
		/// [ CnLoggerクラスのコンストラクタ ]
		/// </summary>
		public CnLogger()
		{
			// Message texts come from the StringTable resource in this assembly. Each key below
			// must exist there or the lookup returns nothing usable.
			this.stringTable = new StringTable
				(BASENAME_DEFAULT, Assembly.GetExecutingAssembly());
			// Logging starts Off, so nothing is written until LogLevel is set, even with the
			// console appender present.
			this.logLevel = ConLoggingLevel.Off;
			this.outLogFlg = true;
			//Appenderクラスのデストラクタを実行
			this.ClearAppenderList();
			// A console appender is the default output until SetAppender or AddAppender changes
			// the list during report initialisation.
			this.appenderList.Add(new CnConsoleAppender());
		}

// 2007/3/6 追加（ここから）
		/// <summary>
		/// [ ログレベルを格納するプロパティ ]
		/// </summary>
		public ConLoggingLevel LogLevel
		{
			get
			{
				return this.logLevel;
			}
			set
			{
				this.logLevel = value;
			}
		}
// 2007/3/6 追加（ここまで）
		/// <summary>
		/// [ アペンダー設定メソッド ]
		/// </summary>
		/// <remarks>
		/// 既設の全てのアペンダーを破棄し、指定したアペンダーに置き換えます。
		/// </remarks>
		/// <param name="appender">ログに設定するアペンダー</param>
		/// <exception cref="System.ArgumentNullException">
		///		<paramref name="appender">appender</paramref> が空 (null) の場合。
		/// </exception>
		public void SetAppender(CnAppender appender)
		{
			// The null check runs before the list is cleared, so a null argument leaves the
			// existing appenders in place.
			CoReports.NullCheck(appender);

			//既設のアペンダ配列をクリアしてから 
			//Add で配列にアペンダを追加するので、SetAppender っぽく振舞う
			//Appenderクラスのデストラクタを実行
			this.ClearAppenderList();
			this.appenderList.Add(appender);
		}

		/// <summary>
		/// [ アペンダー追加メソッド ]
		/// </summary>
		/// <remarks>
		/// 指定したアペンダーを、既設のアペンダーに追加します。
		/// </remarks>
		/// <param name="appender">ログに追加するアペンダー</param>
		/// <exception cref="System.ArgumentNullException">
		///		<paramref name="appender">appender</paramref> が空 (null) の場合。
		/// </exception>
		public void AddAppender(CnAppender appender)
		{
			CoReports.NullCheck(appender);
			// The same appender can be added more than once. It then receives each message once
			// per entry.
			this.appenderList.Add(appender);
		}
		/// <summary>
		/// [ アペンダー削除メソッド ]
		/// </summary>
		/// <remarks>
		/// 指定したアペンダーを破棄し、既設のアペンダーから削除します。
		/// </remarks>
		/// <param name="appender">ログから削除するアペンダー</param>
		/// <exception cref="System.ArgumentNullException">
		///		<paramref name="appender">appender</paramref> が空 (null) の場合。
		/// </exception>
		public void RemoveAppender(CnAppender appender)
		{
			CoReports.NullCheck(appender);
			//Appenderクラスのデストラクタを実行
			appender.Dispose();
			this.appenderList.Remove(appender);
		}

		/// <summary>
		/// [ 致命的なエラー発生の警告を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 致命的なエラー発生の警告を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Severe(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Severe);
		}

		/// <summary>
		/// [ メッセージ警告を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// メッセージ警告を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Warning(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Warning);
		}

		/// <summary>
		/// [ 情報ログを出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 情報ログを出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Info(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Info);
		}

		/// <summary>
		/// [ 構成情報ログを出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 構成情報ログを出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Config(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Config);
		}

		/// <summary>
		/// [ 追跡ログ(レベル1)を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 追跡ログ(レベル1)を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Fine(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Fine);
		}

		/// <summary>
		/// [ 追跡ログ(レベル2)を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 追跡ログ(レベル2)を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Finer(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Finer);
		}

		/// <summary>
		/// [ 追跡ログ(レベル3)を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 追跡ログ(レベル3)を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <exception cref="System.ArgumentException">
		///		<paramref>msg</paramref> が空 (null) の場合。
		/// </exception>
		public void Finest(string msg)
		{
			CoReports.NullCheck(msg);
			this.WriteLogProperty(msg, ConLoggingLevel.Finest);
		}

		/// <summary>
		/// [ ログ出力クラスデストラクタ呼出メソッド ]
		/// </summary>
		/// <remarks>
		/// ログ出力クラスのデストラクタを実行する。
		/// </remarks>
		internal void ClearAppenderList()
		{
			//ArrayList内の各アペンダのデストラクタを明示的に呼びたいので
			//foreach は使用しない
			for(int i = 0 ; i < this.appenderList.Count ; i++)
			{
				CnAppender cnApp = (CnAppender)this.appenderList[i];
				// Every appender is disposed before Clear, so appenders replaced by SetAppender
				// cannot be reused.
				cnApp.Dispose();
			}
			//格納した要素を削除
			this.appenderList.Clear();
		}

		/// <summary>
		/// [ ログにプロパティの取得を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// ログにプロパティの取得を出力します。
		/// </remarks>
		/// <param name="className">対象クラス名</param>
		/// <param name="getTypeName">対象プロパティ名</param>
		/// <param name="getValue">対象プロパティの取得値</param>
		/// <param name="ex">発生した例外</param>
		internal void WriteLogProperty(
			string className
			, string getTypeName
			, object getValue
			, System.Exception ex)
		{
// 2006/08/29）ここから
			// 同一例外発生の循環防止処理
			if(ex != null && this.lastException == ex)
			{
				// Rethrowing the exception that was just logged stops the same exception from
				// being written twice when it comes back through another property trap. Only a
				// non-null exception equal by reference to the previous one takes this path.
				throw ex;
			}
			// The exception is stored before the level checks, so the repeat guard also applies
			// while logging is off. A null call clears it, so a later call with that same
			// exception logs it again.
			this.lastException = ex;
// 2006/08/29）ここまで

			//ログレベル区分がログ出力可能な場合
			if(this.logLevel != ConLoggingLevel.Off
				&& this.outLogFlg == true
				&& this.appenderList.Count != 0)
			{
				//出力メッセージ
				StringBuilder sbMsg = new StringBuilder();
				//出力日時
				sbMsg.Append(DateTime.Now.ToString());
				sbMsg.Append("\t");
				//対象クラス名
				sbMsg.Append(className);
				sbMsg.Append("\t");
				//対象プロパティ名
				sbMsg.Append(getTypeName);

				StringBuilder sbBuff = new StringBuilder();
				
//2007/03/06 修正。
				ConLoggingLevel muchLogLevel = logLevel;
				//例外が nullでない場合
				if(ex != null)
				{
					// A CnException is logged as Warning and any other exception as Severe. At
					// level Severe a CnException is not written, but it is still rethrown to the
					// caller.
					if(ex is CnException)
					{
						if(logLevel == ConLoggingLevel.Severe)
						{
							// At level Severe the CnException is not written, but it is still
							// passed back to the caller in the same way as the throw below.
							ex.Source = getTypeName;
							throw ex;
						}
						muchLogLevel = ConLoggingLevel.Warning;
					}
					else
					{
						muchLogLevel = ConLoggingLevel.Severe;
					}
					sbBuff.Append(sbMsg.ToString());
					sbBuff.Append("\r\n");
					sbBuff.Append(ex.ToString());
				}
				else
				{
					// With no exception, the text depends on the configured level, not on the
					// call. Fine writes only the start and end texts, while Finer, Finest and All
					// also add the property name and value. Severe through Config leave the buffer
					// empty, so nothing is written.
					switch (logLevel)
					{
						case ConLoggingLevel.Fine:
							sbBuff.Append(sbMsg.ToString());
							sbBuff.Append("\r\n");
							sbBuff.Append(this.stringTable.GetString(START_LOG_MSG));
							sbBuff.Append("\r\n");
							sbBuff.Append(this.stringTable.GetString(END_LOG_MSG));
							break;
						case ConLoggingLevel.Finest:
						case ConLoggingLevel.Finer:
						case ConLoggingLevel.All:
							sbBuff.Append(sbMsg.ToString());
							sbBuff.Append("\r\n");
							sbBuff.Append(this.stringTable.GetString(START_LOG_MSG));
							sbBuff.Append(getTypeName);

							sbBuff.Append("\r\n");

							sbBuff.Append(this.stringTable.GetString(END_LOG_MSG));
							// string.Equals(object, object) is true only for a string equal to
							// empty. Any other object, even one whose ToString is empty, is
							// appended as it is.
							if(getValue == null || string.Equals(getValue, string.Empty))
							{
								sbBuff.Append(this.stringTable.GetString(
									LOG_NO_RETURN_VALUE));
							}
							else
							{
								sbBuff.Append(getValue);
							}
							//ログレベルがＡＬＬの場合
							if(logLevel == ConLoggingLevel.All)
							{
								//呼出のログレベルをＦＩＮＥＳＴレベルに設定する。
								muchLogLevel = ConLoggingLevel.Finest;
							}
							break;
						//ブロックオン無しの場合
						default:
							//該当なし
							break;
					}
				}

				// An empty buffer means no branch built any text, and then no appender is called.
				if(!(sbBuff.ToString().Equals(string.Empty)))
				{
					//Appenderログを出力
					this.WriteAppenderLog(this.appenderList, sbBuff.ToString(), muchLogLevel);
				}
//2007/03/06 修正。
			}
			//ex が NULL でない場合
			if(ex != null)
			{
				//例外クラスにログ出力オブジェクト名を設定
				ex.Source = getTypeName;
				//エラー情報を呼出し元を返す。
				throw ex;
			}
		}

		/// <summary>
		/// [ ログにバージョン情報を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// ログにバージョン情報を出力します。
		/// </remarks>
		internal void WriteLogVersionInfo()
		{
			AssemblyName nm = Assembly.GetExecutingAssembly().GetName();
			StringBuilder sbMsg = new StringBuilder();
			sbMsg.Append(DateTime.Now.ToString());
			sbMsg.Append("\r\n");
			sbMsg.Append(nm.Name);
			sbMsg.Append(" : ");
			sbMsg.Append(nm.Version);
			sbMsg.Append("\r\n");
			sbMsg.Append("Microsoft.NET Framework : ");
			sbMsg.Append(RuntimeEnvironment.GetSystemVersion());

			//Appenderログを出力
			this.WriteAppenderLog(this.appenderList, sbMsg.ToString(), this.logLevel);
		}

		/// <summary>
		/// [ ログにプロパティの取得を出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// ログにプロパティの取得を出力します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <param name="level">ログレベル</param>
		private void WriteLogProperty(string msg, ConLoggingLevel level)
		{
			//ログレベル区分がログ出力可能な場合
			if(this.logLevel != ConLoggingLevel.Off
				&& this.outLogFlg == true)
			{
				//対象ログレベル毎の分岐
				switch(this.logLevel)
				{
					//ブロックレベルが致命的なエラー発生の警告の場合
					case ConLoggingLevel.Severe:
						if(level != ConLoggingLevel.Severe)
						{
							break;
						}
						//致命的なエラー発生の警告
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルがメッセージ警告の場合
					case ConLoggingLevel.Warning:
						if(level > ConLoggingLevel.Warning)
						{
							break;
						}
						//メッセージ警告
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルが情報の場合
					case ConLoggingLevel.Info:
						if(level > ConLoggingLevel.Info)
						{
							break;
						}
						//情報ログ
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルが構成情報の場合
					case ConLoggingLevel.Config:
						if(level > ConLoggingLevel.Config)
						{
							break;
						}
						//構成情報ログ
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルが追跡(レベル1)の場合
					case ConLoggingLevel.Fine:
						if(level > ConLoggingLevel.Fine)
						{
							break;
						}
						//追跡ログ(レベル1)
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルが追跡(レベル2)の場合
					case ConLoggingLevel.Finer:
						if(level > ConLoggingLevel.Finer)
						{
							break;
						}
						//追跡ログ(レベル2)
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルが追跡(レベル3)の場合
					case ConLoggingLevel.Finest:
						if(level > ConLoggingLevel.Finest)
						{
							break;
						}
						//追跡ログ(レベル3)
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックレベルがALLの場合
					case ConLoggingLevel.All:
						//全てのログ
						this.WriteAppenderLog(this.appenderList, msg, level);
						break;
					//ブロックオン無しの場合
					default:
						//該当なし
						break;
				}
			}
		}

		/// <summary>
		/// [ 各アペンダーへログを出力するメソッド ]
		/// </summary>
		/// <remarks>
		/// 各アペンダーへログを出力します。
		/// </remarks>
		/// <param name="list">Appenderクラスのリスト</param>
		/// <param name="msg">ログメッセージ</param>
		/// <param name="level">ログレベル</param>
		private void WriteAppenderLog(ArrayList list, string msg, ConLoggingLevel level)
		{
			int i = 0;
			//ArrayList内の各アペンダを取り出して処理する
			for(i = 0 ; i < list.Count ; i++)
			{
				CnAppender cnApp = (CnAppender)list[i];
				//アペンダを開始状態にする
				cnApp.ActivateOptions();
				//ログメッセージ出力
				cnApp.WriteLogMessage(msg, level);
			}
		}

		/// <summary>
		/// [ 出力メッセージ作成メソッド ]
		/// </summary>
		/// <remarks>
		/// ログレベルに応じた出力メッセージを作成します。
		/// </remarks>
		/// <param name="msg">ログメッセージ</param>
		/// <param name="level">ログレベル</param>
		/// <returns>出力メッセージ</returns>
		internal string OutputMassage(string msg, ConLoggingLevel level)
		{
			string outputMessage = "";
			//ログレベル
			ConLoggingLevel loggingLevel = level;
			// Off and unknown levels hit no case, so only "\r\n" is returned. Finest and All share
			// the Finest prefix. For example, Warning with "abc" gives the Warning text + "abc" +
			// "\r\n".
			switch(loggingLevel)
			{
				//致命的なエラー発生の警告の場合
				case ConLoggingLevel.Severe:
					//エラー出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_SEVERE) + msg;
					break;
				//メッセージ警告の場合
				case ConLoggingLevel.Warning:
					//警告出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_WARNING) + msg;
					break;
				//情報ログの場合
				case ConLoggingLevel.Info:
					//情報ログ出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_INFO) + msg;
					break;
				//構成情報ログの場合
				case ConLoggingLevel.Config:
					//構成情報ログ出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_CONFIG) + msg;
					break;
				//追跡ログ(レベル1)の場合
				case ConLoggingLevel.Fine:
					//追跡ログ(レベル1)出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_FINE) + msg;
					break;
				//追跡ログ(レベル2)の場合
				case ConLoggingLevel.Finer:
					//追跡ログ(レベル2)出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_FINER) + msg;
					break;
				//追跡ログ(レベル3)およびALLの場合
				case ConLoggingLevel.Finest:
				case ConLoggingLevel.All:
					//追跡ログ(レベル3)出力メッセージ
					outputMessage = this.stringTable.GetString(LOG_FINEST) + msg;
					break;
			}
			return outputMessage + "\r\n";
		}
	}
}
