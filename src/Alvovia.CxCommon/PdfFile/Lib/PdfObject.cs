using System;
using System.Drawing;


namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDFObject 参考用クラス(Object クラスの継承用)
	/// </summary>
	abstract class PdfObject
	{
		public PdfObject()
		{
		}

		/// <summary>
		/// Registers the object with the control: it takes the next object number and adds itself
		/// to the control's list, so constructing one always uses up a number.
		/// </summary>
		public PdfObject(PdfControl pdfControl)
		{
			Init(pdfControl);
		}

		protected void Init(PdfControl pdfControl)
		{
			control		= pdfControl;
			writer		= pdfControl.Writer;
			// The number is fixed here, before any writing, so other objects can reference it as
			// "n 0 R" before this object is written.
			objectNo	= control.GetObjectNo();
			control.Add(this);
		}

		~PdfObject()
		{
			Close();
		}

		public virtual EmPdfError Close()
		{
			control = null;

			return EmPdfError.NoError;
		}

        /// <summary>
        /// 出力前処理
        /// </summary>
        public virtual EmPdfError WriteBefore()
        {
            return EmPdfError.NoError;
        }

        /// <summary>
        /// 文書書き出し（pure virtual）
        /// </summary>
		public abstract EmPdfError Write();

        /// <summary>
        /// 文書書き出し（開始）
        /// </summary>
        /// <returns>エラー</returns>
        public EmPdfError WriteStart()
        {
            // Only one object may be open at a time. A nested WriteStart returns AlredyProcessed
            // and writes nothing.
            if (control.IsDrawObject())
            {
                return EmPdfError.AlredyProcessed;
            }
            control.BeginDrawObject();
            // Records the byte offset where "n 0 obj" begins, taken from the writer's running
            // size. This is the address the object reports.
            address = writer.GetSize();				// オブジェクト・アドレス設定
            writer.Write(objectNo);
            writer.Write(" 0 obj");
            return writer.Write(PdfWriter.EOL_STRING);
        }

        /// <summary>
        /// 文書書き出し（終了）
        /// </summary>
        /// <returns>エラー</returns>
        public EmPdfError WriteEnd()
        {
            writer.Write("endobj");
            EmPdfError error = writer.Write(PdfWriter.EOL_STRING);
            // Must pair with WriteStart so the control will accept the next object.
            control.EndDrawObject();
            return error;
        }

        /// <summary>
        /// (inch /1000 ->Point)変換
        /// </summary>
        /// <param name="value">変換値</param>
        /// <returns>変換結果</returns>
        protected int In2out(int value) { return control.In2out(value); }

        /// <summary>
        /// (Point ->inch /1000 )変換
        /// </summary>
        /// <param name="value">変換値</param>
        /// <returns>変換結果</returns>
        protected int Out2in(int value) { return control.Out2in(value); }

        /// <summary>
        /// (100/inch) -> Point)変換
        /// </summary>
        /// <param name="value">変換値</param>
        /// <returns>変換結果</returns>
        protected double In2Point(int value) { return control.In2Point(value); }

        /// <summary>
        /// オブジェクトアドレス設定
        /// </summary>
        protected void SetAddress()
        {
            address = writer.GetSize();
        }

        /// <summary>
        /// オブジェクト番号取得
        /// </summary>
        public long GetObjectNo() { return objectNo; }

        /// <summary>
        /// オブジェクトアドレス取得
        /// </summary>
        public long GetAddress() { return address; }

        /// <summary>PdfControl参照</summary>
        public PdfControl GetControl() { return control; }

        protected long address = PdfWriter.UNKNOWN_ADDRESS;	// オブジェクトアドレス
		protected long				objectNo;	// オブジェクト番号
		protected PdfControl		control;	// PdfControl参照
		protected PdfWriter			writer;		// ライター
	};
}
