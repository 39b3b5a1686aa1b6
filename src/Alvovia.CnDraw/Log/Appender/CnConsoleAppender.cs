using System;
using Alvovia.CnDraw.Constants;

namespace Alvovia.CnDraw.Log.Appender
{
    /// <summary>
    ///   CoReports帳票出力ライブラリにおいて、コンソールアプリケーションの画面にログ出力する
    ///   機能を提供します。
    /// </summary>
    /// <remarks>
    ///   コンソール画面にログ出力する場合は、
    ///   CnConsoleAppender クラスを使用して ロギングを設定します。<br/>
    ///   <see cref="Alvovia.CnDraw.Log.CnLogManager">CnLogManager</see>
    ///   クラスと連携して詳細なロギング設定を行うことが可能です。
    ///   <see cref="Alvovia.CnDraw.Log.CnLogManager">CnLogManager クラス</see>
    ///   の設定ファイルのXMLタグに
    ///   <see cref="CnConsoleAppender">&lt;CnConsoleAppender&gt;タグ</see>
    ///   のサブタグを設定します。<br/>
    ///   オプションの設定は無いため、クラスをインスタンス化すると使用できるようになります。
    /// </remarks>
    public class CnConsoleAppender : CnAppender
    {
        /// <summary>
        /// CnConsoleAppenderクラスを初期化します。
        /// </summary>
        public CnConsoleAppender()
            : base()
        {
            //ConsoleAppenderの場合はActivateOptionsが呼ばれない。
            //初期化処理はせずに終わる。
        }

        /// <summary>
        /// プロパティが全て設定された後に設定を有効にします。<br/>
        /// オプション設定はないので呼ばれないが、万が一呼ばれた場合は何も処理をしません。
        /// </summary>
        public override void ActivateOptions()
        {
            //ConsoleAppenderの場合はActivateOptionsが呼ばれない。
            //初期化処理はせずに終わる。
        }

        /// <summary>
        /// ログメッセージを指定されたログレベルで出力を行います。
        /// </summary>
        /// <param name="msg">出力対象のメッセージ</param>
        /// <param name="level">ログレベル</param>
        public override void WriteLogMessage(string msg, ConLoggingLevel level)
        {
            string strOutputMsg = CoReports.Logger.OutputMassage(msg, level);
            Console.WriteLine(strOutputMsg);
        }
    }
}
