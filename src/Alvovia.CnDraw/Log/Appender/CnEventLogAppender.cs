/*
 * Writes log messages to the Windows event log through an event source. The constructor defaults
 * the source to the application domain's friendly name, the log to Application and the machine to
 * the local one, and the setters reject null. ActivateOptions creates the source, or rebinds it
 * when it belongs to another log. WriteLogMessage maps the library's log level to an
 * EventLogEntryType and writes the entry through that source.
 */
using System.Diagnostics;
using Alvovia.CnDraw.Constants;

namespace Alvovia.CnDraw.Log.Appender
{
    /// <summary>
    ///   CoReports帳票出力ライブラリにおいて、イベントログにログ出力する機能を提供します。
    /// </summary>
    /// <remarks>
    ///   イベントログにログ出力する場合は、
    ///   CnEventLogAppender クラスを使用して ロギングを設定します。<br/>
    ///   <see cref="Alvovia.CnDraw.Log.CnLogManager">CnLogManager</see>
    ///   クラスと連携して詳細なロギング設定を行うことが可能です。
    ///   <see cref="Alvovia.CnDraw.Log.CnLogManager">CnLogManager クラス</see>
    ///   の設定ファイルのXMLタグに
    ///   <see cref="CnEventLogAppender">&lt;CnEventLogAppender&gt;タグ</see>
    ///   のサブタグを設定します。<br/>
    /// </remarks>
    /// 
    public class CnEventLogAppender : CnAppender
    {
        /// <summary>
        /// Target log that ActivateOptions registers the source under.
        /// </summary>
        private string logName;
        /// <summary>
        /// Event source name used for every entry written.
        /// </summary>
        private string applicationName;
        /// <summary>
        /// Computer whose log ActivateOptions consults for the source's current registration.
        /// </summary>
        private string machineName;

        /// <summary>
        /// コンストラクタです。<br/>
        /// アプリケーションドメインの名前、ログ種別、コンピュータ名、を初期化します。
        /// </summary>
        public CnEventLogAppender()
            : base()
        {
            applicationName = System.Threading.Thread.GetDomain().FriendlyName;
            logName = "Application";
            // "." is the EventLog notation for the local computer.
            machineName = ".";
        }

        /// <summary>
        /// ログ種別を指定します。
        /// </summary>
        /// <value>ログ種別(既定値：Application)</value>
        /// <remarks>
        /// ログ種別は、アプリケーションログ、システムログを指定します。
        /// nullが代入された場合は、CnNullExceptionが発生します。
        /// </remarks>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnNullException">
        /// ログ種別にnullが代入された場合
        /// </exception>
        public string LogName
        {
            get { return this.logName; }
            set
            {
                CoReports.NullCheck(value);
                this.logName = value;
            }
        }

        /// <summary>
        ///	アプリケーションドメインの名前を指定します。
        /// </summary>
        /// <value>ドメイン名(既定値：アプリケーションドメインの名前)</value>
        /// <remarks>
        /// イベントログでは、「ソース」列に表示されます。
        /// nullが指定された場合は、CnNullExceptionが発生します。
        /// </remarks>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnNullException">
        /// アプリケーションドメインの名前にnullが指定された場合
        /// </exception>
        public string ApplicationName
        {
            get { return this.applicationName; }
            set 
            {
                CoReports.NullCheck(value);
                this.applicationName = value;
            }
        }

        /// <summary>
        ///	ログの出力先のコンピュータ名を指定します。
        /// </summary>
        /// <value>コンピュータ名(既定値：".")</value>
        /// <remarks>
        /// nullが指定された場合は、CnNullExceptionが発生します。
        /// </remarks>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnNullException">
        /// 出力先コンピュータ名にnullが指定された場合
        /// </exception>
        public string MachineName
        {
            get { return this.machineName; }
            set 
            {
                CoReports.NullCheck(value);
                this.machineName = value;
            }
        }

        /// <summary>
        /// プロパティが全て設定された後に設定を有効にします。<br/>
        /// コンストラクタで指定した情報をもとにイベントソースを生成します。
        /// </summary>
        /// <exception cref="System.ArgumentException">
        /// イベントソースの生成時に例外が発生した場合
        /// </exception>
        public override void ActivateOptions()
        {
            try
            {
                // A source bound to a different log is deleted and created again under logName; a
                // source already bound to logName is left as is. For example, a source under
                // Application with LogName set to System is recreated under System.
                if (EventLog.SourceExists(applicationName))
                {
                    //以前と同じログ種別の場合、イベントソースは作らない。
                    string oldLogType =
                        EventLog.LogNameFromSourceName
                        (
                            applicationName,
                            machineName
                        );
                    if(oldLogType != logName)
                    {
                        //ログ種別が違うので一度削除してから新規作成
                        EventLog.DeleteEventSource(applicationName);
                        EventLog.CreateEventSource(applicationName,logName);
                    }
                }
                else
                {
                    //ソースが存在しないときは作る
                    EventLog.CreateEventSource(applicationName,logName);
                }
            }
            catch (System.Exception e)
            {
                // Any failure, such as lacking the rights to create or delete sources, surfaces as
                // an ArgumentException. That exception carries only the original message, without
                // the inner exception.
                throw new System.ArgumentException(e.Message);
            }
        }

        /// <summary>
        /// ログメッセージを出力します。
        /// </summary>
        /// <param name="msg">出力対象のメッセージ</param>
        /// <param name="level">ログレベル</param>
        /// <remarks>
        /// 引数に指定するログレベルが有効な値ではない場合、"Information"レベルで出力します。
        /// </remarks>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnNullException">
        /// 出力対象メッセージにnullが指定された場合
        /// </exception>
        public override void WriteLogMessage(string msg, ConLoggingLevel level)
        {
            // A null message is rejected before anything is written.
            CoReports.NullCheck(msg);

            //Eventログに合わせたログレベルに変換
            System.Diagnostics.EventLogEntryType type = GetEntryType(level);
            // WriteEntry addresses the source name, so the entry lands in whichever log that
            // source is registered under.
            EventLog.WriteEntry(applicationName, msg, type);
        }

        //Eventログに合わせたログレベルに変換
        private System.Diagnostics.EventLogEntryType GetEntryType(ConLoggingLevel level)
        {
            // Info maps to Information, Warning to Warning and Severe to Error; any other level
            // falls back to Information.
            switch (level)
            {
                case ConLoggingLevel.Info:
                    return EventLogEntryType.Information;
                case ConLoggingLevel.Warning:
                    return EventLogEntryType.Warning;
                case ConLoggingLevel.Severe:
                    return EventLogEntryType.Error;
                default:
                    //現状は使用できないログレベルの場合、情報レベルの処理を行う。
                    return EventLogEntryType.Information;
            }
        }
    }
}
