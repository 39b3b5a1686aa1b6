/*
 * Shared static helpers for the drawing objects: one replaceable logger, a password built from a
 * key string and the current date, and logging helpers that find their caller through a
 * StackFrame. The helpers share logger.outLogFlg. WriteLogConstructor and WriteLogMethod set it to
 * true, callers clear it to silence nested property reads, and WriteLogProperty writes only while
 * it is true. When logging is off, or suppressed for WriteLogProperty, a passed exception gets the
 * caller's method name as its Source and is thrown.
 */
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.Log;
using System;
using System.Diagnostics;
using System.ComponentModel;
using System.Reflection;
using Alvovia.CnDraw.Constants;

namespace Alvovia.CnDraw {
	///--------------------------------------------------------------------
	/// <summary>
	/// 共通クラス
	/// </summary>
	///--------------------------------------------------------------------
	public abstract class CoReports
	{
		private const string KEY_CODE = "KEY_CODE_PLACEHOLDER";
		//default log
		private static CnLogger logger = new CnLogger();
	
		//private コンストラクタ
		private CoReports()
		{
		}

		//--------------------------------------
		//ログ
		//--------------------------------------
		public static CnLogger Logger
		{
			get { return logger; }

			set { 
				// The outgoing logger's appenders are cleared before it is replaced, even when the
				// new value is null. A null assignment installs a fresh default CnLogger, so
				// Logger never returns null.
				logger.ClearAppenderList();

				if (value != null) {
					logger = value;
					// Version information is written once, on assignment, and only at Fine level
					// or more verbose.
					if(ConLoggingLevel.Fine <= logger.LogLevel)
						logger.WriteLogVersionInfo();
				} else {
					logger = new CnLogger();
				}

			}
		}


		#region セキュリティ関連
		//--------------------------------------
		//セキュリティプロパティを取得する
		//--------------------------------------
		internal static string GetPassword()
		{
			string Password = "";
			string KeyCode	= "";

			// Inserting each character at index 0 builds KEY_CODE in reverse order, so "abc"
			// becomes "cba".
			foreach(char KeyWord in KEY_CODE) {
				KeyCode = KeyCode.Insert(0,KeyWord.ToString());
			}

			DateTime BaseDate = DateTime.Now;
			// The date number is year times (month * 100 + day); month 12 and day 5 give a factor
			// of 1205.
			int Year = BaseDate.Year * (DateTime.Now.Month * 100 + DateTime.Now.Day);
			Password = Year.ToString();

			// Each reversed key character goes in at index i*2, interleaving it with the digits:
			// key "ab" and digits "1234" give "a1234", then "a1b234".
			for(int i =0; i < KeyCode.Length; i++) {
				Password = Password.Insert(i*2,KeyCode[i].ToString());
			}

			return Password;
		}
		#endregion

		#region Utility Function

		//--------------------------------------
		//nullチェック
		//--------------------------------------
		internal static void NullCheck(object checkData)
		{
			if(checkData == null)
			{
				// Frame 1 is the method that called NullCheck, and its class and name are
				// reported.
				System.Diagnostics.StackFrame st = new System.Diagnostics.StackFrame(1);
				System.Reflection.MethodBase treceMethodBase = st.GetMethod();
				
				// For a constructor the reflected name is ".ctor"; replacing it with the declaring
				// type's full name gives a signature named after the type.
				string errBaseName = treceMethodBase.ToString().Replace(treceMethodBase.Name,treceMethodBase.DeclaringType.FullName); 

				if(treceMethodBase.MemberType == System.Reflection.MemberTypes.Constructor) {				
					logger.WriteLogProperty(treceMethodBase.ReflectedType.ToString(), errBaseName, "", new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
				} else {
					logger.WriteLogProperty(treceMethodBase.ReflectedType.ToString(), treceMethodBase.Name, "", new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
				}
			}

		}
		
		//--------------------------------------
		//コンストラクタログ出力
		//--------------------------------------
		internal static void WriteLogConstructor()
		{
			// Frame 2 skips this overload and the one it calls, landing on the constructor that
			// called WriteLogConstructor().
			WriteLogConstructor(2);
		}
		//--------------------------------------
		//コンストラクタログ出力
		//--------------------------------------
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void WriteLogConstructor(int frameNo)
		{
			// Setting the flag turns WriteLogProperty output back on after a caller has suppressed
			// it.
			logger.outLogFlg = true;

			if(logger.LogLevel != ConLoggingLevel.Off)
			{
				MethodBase treceMethodBase;

				treceMethodBase = new StackFrame(frameNo).GetMethod();

				string errBaseName = treceMethodBase.ToString().Replace(treceMethodBase.Name,treceMethodBase.DeclaringType.FullName); 

				Logger.WriteLogProperty(treceMethodBase.ReflectedType.ToString(),errBaseName,"",null);
	
			}
		}

		//--------------------------------------
		//プロパティログ出力
		//--------------------------------------
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void WriteLogProperty(int frameNo, object valueData, System.Exception ex = null)
		{
			//exが起きてもログだす

			if(logger.LogLevel != ConLoggingLevel.Off && logger.outLogFlg)
			{
				MethodBase treceMethodBase;

				// frameNo counts from this method: 1 is the property accessor that called it,
				// which is what the setters in this library pass.
				treceMethodBase = new StackFrame(frameNo).GetMethod();

				Logger.WriteLogProperty(treceMethodBase.ReflectedType.ToString(),treceMethodBase.Name,valueData,ex);
				return;
			}

			// Reached when logging is off or outLogFlg is false. A null ex does nothing; otherwise
			// the exception is stamped with the caller's name and thrown.
			if(ex is System.Exception) {
				MethodBase treceMethodBase;

				treceMethodBase = new StackFrame(frameNo).GetMethod();
				ex.Source = treceMethodBase.Name;
				throw ex;
			}

		}

		//--------------------------------------
		//メソッドログ
		//--------------------------------------
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void WriteLogMethod(int frameNo,object valueData = null,System.Exception ex = null)
		{
			// Unlike WriteLogProperty, this always turns outLogFlg back on, so a method's closing
			// report ends the suppression its own body set up.
			logger.outLogFlg = true;

			if(logger.LogLevel != ConLoggingLevel.Off)
			{

				MethodBase treceMethodBase;

				treceMethodBase = new StackFrame(frameNo).GetMethod();

				Logger.WriteLogProperty(treceMethodBase.ReflectedType.ToString(),treceMethodBase.Name,valueData,ex);
				return;
			}
			if(ex is System.Exception) {
				MethodBase treceMethodBase;

				treceMethodBase = new StackFrame(frameNo).GetMethod();
				ex.Source = treceMethodBase.Name;
				throw ex;
			}
		}


		#endregion
	}
}
