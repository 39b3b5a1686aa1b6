/*
 * A QR code field on a drawing layer, exposed as typed properties over an underlying CxQR.
 * Properties read through GetProperty and write through ChangeProperty, keyed by EmPropertyId.
 * Setters convert the public Con* enums to internal Em* values with EnumConv and validate with the
 * shared checkParameter, and rejected values go to CoReports.WriteLogProperty. LoadDataFile,
 * SetData, SetDummyData and URLDataByte all end in the Data setter. That setter test-fits the
 * bytes on the CxQR, puts the old bytes back and records the new value as a change.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using System.Text;
using System.IO;

using Alvovia.CnDraw;
using Alvovia.CnDraw.Log;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.Constants;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Qrcode;


namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// QRフィールド
    /// </summary>
    public class CnQRField : CnObject,IField
	{
        /// <summary>
        /// Static, so one CheckParameter serves every QR field, and protected, so CnParentQR
        /// validates with it too.
        /// </summary>
        protected static Alvovia.CxCommon.Qrcode.CheckParameter checkParameter = new CheckParameter();

        //internal コンストラクタ
        internal CnQRField()
            : base()
        {
        }

        #region public objectProperty
        //--------------------------------------
        //サイズ設定方法
        //--------------------------------------
        public ConAdjustType AdjustType
        {
            get
            {
                EmBarAdjustType info;
                info = (EmBarAdjustType)this.GetProperty(EmPropertyId.BarAdjustType);
                return EnumConv.BarAdjustToEnum(info);
            }
            set
            {
                // The value is validated in its internal form, and frame 1 makes the log entry or
                // exception name this setter.
                if (!checkParameter.CheckAdjustType(EnumConv.EnumToBarAdjustType(value)))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdAdjustType"));
                }
                // ChangeProperty gets the internal value as an int plus the public value, the same
                // shape used by EccLevel and DataDivide.
                ChangeProperty(EmPropertyId.BarAdjustType, (int)EnumConv.EnumToBarAdjustType(value), value);
            }
        }
        //--------------------------------------
        //セル幅設定
        //--------------------------------------
        public long CellWidth
        {
            get
            {
                return (long)this.GetProperty(EmPropertyId.QrcodeCellWidth);
            }
            set
            {
                // Each size is validated on its own by checkParameter; no rule relating width to
                // height is checked here.
                if (!checkParameter.CheckCellWidth(value))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdCellWidth"));
                }
                ChangeProperty(EmPropertyId.QrcodeCellWidth, value);
            }
        }
        //--------------------------------------
        //セル高さ設定
        //--------------------------------------
        public long CellHeight
        {
            get
            {
                return (long)this.GetProperty(EmPropertyId.QrcodeCellHeight);
            }
            set
            {
                if (!checkParameter.CheckCellHeight(value))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdCellHeight"));
                }
                ChangeProperty(EmPropertyId.QrcodeCellHeight, value);
            }
        }
        //--------------------------------------
        //変更ドット幅設定
        //--------------------------------------
        public long CorrectWidth
        {
            get
            {
                return (long)this.GetProperty(EmPropertyId.QrcodeCorrectWidth);
            }
            set
            {
                if (!checkParameter.CheckCorrectWidth(value))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdCorrectWidth"));
                }
                ChangeProperty(EmPropertyId.QrcodeCorrectWidth, value);
            }
        }
        //--------------------------------------
        //変更ドット高さ設定
        //--------------------------------------
        public long CorrectHeight
        {
            get
            {
                return (long)this.GetProperty(EmPropertyId.QrcodeCorrectHeight);
            }
            set
            {
                if (!checkParameter.CheckCorrectHeight(value))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdCorrectHeight"));
                }
                ChangeProperty(EmPropertyId.QrcodeCorrectHeight, value);
            }
        }
        //--------------------------------------
        //適当なサイズ計算を行う
        //--------------------------------------
        public bool DummyCalcSize
        {
            // Read-only here: DummyCalcSize, FixedCell, Model, Mask, ParentQR and Version have no
            // setter in this class.
            get
            {
                return (bool)this.GetProperty(EmPropertyId.QrcodeDummyCalcSize);
            }
        }
        //--------------------------------------
        //誤り訂正レベル設定
        //--------------------------------------
        public ConQREccLevel EccLevel
        {
            get
            {
                return EnumConv.QREccLevelToEnum((EmEccLevel)this.GetProperty(EmPropertyId.QrcodeEccLevel));
            }
            set
            {
                if (!checkParameter.CheckEccLevel(EnumConv.EnumToQREccLevel(value)))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdEccLevel"));
                }
                ChangeProperty(EmPropertyId.QrcodeEccLevel, (int)EnumConv.EnumToQREccLevel(value), value);
            }
        }
        //--------------------------------------
        //セル固定
        //--------------------------------------
        public bool FixedCell
        {
            get
            {
                return (bool)this.GetProperty(EmPropertyId.QrcodeFixedCell);
            }
        }
        //--------------------------------------
        //モデル識別
        //--------------------------------------
        public ConQRModel Model
        {
            get
            {
                return EnumConv.QRModelToEnum((EmQRModel)this.GetProperty(EmPropertyId.QrcodeModel));
            }
        }
        //--------------------------------------
        //マスク
        //--------------------------------------
        public ConQRMask Mask
        {
            get
            {
                return EnumConv.QRMaskToEnum((EmQRMask)this.GetProperty(EmPropertyId.QrcodeMask));
            }
        }
        //--------------------------------------
        //親データ名
        //--------------------------------------
        public string ParentQR
        {
            get
            {
                // ParentQR is the empty string for a field with no parent, and CheckDataDivide
                // relies on that.
                return (string)this.GetProperty(EmPropertyId.QrcodeParentQR);
            }
        }
        //--------------------------------------
        //バージョン
        //--------------------------------------
        public int Version
        {
            get
            {
                return (int)this.GetProperty(EmPropertyId.QrcodeVersion);
            }
        }
        //--------------------------------------
        //方向
        //--------------------------------------
        public ConDirection Direction
        {
            get
            {
                EmDirection info;
                info = (EmDirection)this.GetProperty(EmPropertyId.ObjectDirection);
                return EnumConv.DirectionToEnum(info);
            }
            set
            {
                Point changePoint;

                // The new start point is computed before the direction changes, from the current
                // width and height; X and Y are then recorded after the direction.
                changePoint = cxObject.GetPosAtChangeDirection(EnumConv.EnumToDirection(value), cxObject.Width, cxObject.Height);

                ChangeProperty(EmPropertyId.ObjectDirection, (int)EnumConv.EnumToDirection(value), value);
                ChangeProperty(EmPropertyId.ObjectStartX, (long)changePoint.X);
                ChangeProperty(EmPropertyId.ObjectStartY, (long)changePoint.Y);
            }
        }
        //--------------------------------------
        //色設定
        //--------------------------------------
        public Color ForeColor
        {
            get
            {
                return (System.Drawing.Color)this.GetProperty(EmPropertyId.BarBarcodeColor);
            }
            set
            {
                ChangeProperty(EmPropertyId.BarBarcodeColor, value);
            }
        }
        //--------------------------------------
        //バーコードデータ設定・取得
        //--------------------------------------
        public byte[] Data
        {
            get
            {
                // The stored input is held as a string and returned as its Shift_JIS bytes.
                string data = (string)this.GetProperty(EmPropertyId.BarInputData);
                Encoding enc = Encoding.GetEncoding("Shift_JIS");
                return enc.GetBytes(data);
            }
            set
            {
                // A null value skips every check and goes straight to ChangeProperty.
                if (value != null)
                {
                    // This throws or logs when the field is the child of a parent whose split
                    // method is Auto.
                    CheckDataDivide();

                    // InputDataType is set to Text for the checks and stays Text.
                    CxQR cxQR = (CxQR)cxObject;

                    //繰り返しチェック
                    cxQR.InputDataType = EmDataType.Text;
                    byte[] oldInputData = cxQR.InputData;
                    int oldInputDataLength = cxQR.InputDataLength;
                    // The new bytes sit on the CxQR only for the check below, after the old ones
                    // have been saved.
                    cxQR.InputData = value;
                    cxQR.InputDataLength = value.Length;

                    //分割無し or 親QRの分割方法が[分割無し]以外ならデータサイズチェック
                    if (cxQR.Divide == false || (cxQR.Divide == true && ((CnParentQR)this).DataDivide != ConQRDataDivide.Auto))
                    {
                        // Empty data passes this step without a size check.
                        if (cxQR.InputDataLength > 0)
                        {
                            // On a failed check the saved bytes go back first, so the CxQR is
                            // unchanged if WriteLogProperty throws. A split field reports
                            // InvalIdQRNotDivide and any other field reports InvalIdPropertyData.
                            if (cxQR.CheckOneByOneData(cxQR, value, "") == false)
                            {
                                cxQR.InputData = oldInputData;
                                cxQR.InputDataLength = oldInputDataLength;

                                if (cxQR.Divide)
                                {
                                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdQRNotDivide"));
                                }
                                else
                                {
                                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
                                }
                            }
                        }
                    }
                    else
                    {
                        //もし、親QR持ち＆親QR分離設定がEnumQrDataDivide.NOT_DIVIDE（を指定した）場合
                        if (cxQR.InputDataLength > 0)
                        {
                            // CheckDivideData handles a split parent set to Auto, with the same
                            // restore-then-report order.
                            if (cxQR.CheckDivideData(cxQR, value, "") == false)
                            {
                                cxQR.InputData = oldInputData;
                                cxQR.InputDataLength = oldInputDataLength;

                                CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdQRNotDivide"));
                            }
                        }
                    }


                    // The trial bytes are removed again on every path that gets here, so the CxQR
                    // keeps its old input; the new value reaches the field only through
                    // ChangeProperty below.
                    cxQR.InputData = oldInputData;
                    cxQR.InputDataLength = oldInputDataLength;

                }

                ChangeProperty(EmPropertyId.BarInputData, value);
            }
        }
        /// <summary>
        /// Background colour and transparency are kept in inherited fields instead of going through
        /// ChangeProperty like the other properties.
        /// </summary>
        public override Color BackColor
        {
            get
            {
                return this.inBackColor;
            }
            set
            {
                this.inBackColor = value;
            }
        }

        public override bool Transparent
        {
            get
            {
                return this.inTransparent;
            }
            set
            {
                this.inTransparent = value;
            }
        }

        //--------------------------------------
        //親QRの分割方法チェック
        //--------------------------------------

        internal void CheckDataDivide()
        {

            // A field without a parent passes this check.
            if (ParentQR == "")
            {
                return;
            }

            // The parent is found by name in the layer and is cast to CnParentQR. Frame 2 reports
            // the method that called CheckDataDivide, such as the Data setter.
            if (((CnParentQR)cnLayer.CnObjects[ParentQR]).DataDivide == ConQRDataDivide.Auto)
            {
                CoReports.WriteLogMethod(2,"",new CnException("Alvovia.CnDraw.Error.InvalIdProperty"));
            }
        }

        //--------------------------------------
        //Urlデータ設定処理
        //--------------------------------------
        internal void URLDataByte(byte[] byteArray)
        {
            // Routing through Data applies the same divide and size checks as any other data
            // assignment.
            this.Data = byteArray;
        }
        #endregion


        #region IField Interface
        //--------------------------------------
        //フィールドID取得
        //--------------------------------------
        public int FieldId
        {
            get
            {
                return (int)this.GetProperty(EmPropertyId.ObjectFieldNo);
            }
        }
        #endregion

        #region public Field Property

        //--------------------------------------
        // URL
        //--------------------------------------
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。", false)]
        public string URL
        {
            get
            {
                return (string)this.GetProperty(EmPropertyId.ObjectUrl);
            }
            set
            {
                // A null URL is reported through NullCheck, while an empty string is recorded
                // without a check.
                CoReports.NullCheck(value);
                ChangeProperty(EmPropertyId.ObjectUrl, value);
            }
        }

        //--------------------------------------
        // デフォルトのエンコーディングでファイルからフィールドデータを読み込みます。
        //--------------------------------------
        public void LoadDataFile(string fileName)
        {
            // The file is read with Encoding.Default.
            LoadDataFile(fileName, Encoding.Default);
        }
        //--------------------------------------
        // 引数で指定されたエンコーディングでファイルからフィールドデータを読み込みます。
        //--------------------------------------
        public virtual void LoadDataFile(string fileName, Encoding encoding)
        {
            CoReports.NullCheck(fileName);
            GetFile getFile = new GetFile();
            // With outLogFlg false, a value rejected inside the Data setter is thrown rather than
            // logged. The catch below then hands it to WriteLogMethod, which names this method.
            CoReports.Logger.outLogFlg = false;

            string LocalPassFile = "";

            if (string.Empty == fileName)
            {
                CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName"));
            }

            byte[] getByte;

            StreamReader streamReader;

            // The file is searched for under the draw object's DataPath, and LocalPassFile
            // receives the path that is opened below.
            long ret = getFile.FindFile(ref LocalPassFile, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName, true);

            //ret = -1:ファイルが見つからなかった
            //ret = 0:正常にファイルが見つかった

            WorkFile workFile = null;
            // A file not found locally is tried again through FindUrlFile with the draw object's
            // WorkFile; a result of 0 from it counts as found.
            if (ret != 0 /*未検出*/)
            {
                if (getFile.FindUrlFile(cnLayer.CnPage.CnForm.CnDraw.WorkFile, ref LocalPassFile, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName) == 0)
                {
                    //URLからファイルが取得できたので正常に変更する
                    ret = 0;
                }
            }

            //エラー
            if (ret == -1)
            {
                // Only -1 is reported here; 0 continues to the read.
                CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.NotDataFile"));
            }

            try
            {
                // The file is opened with the requested encoding and read into bytes by
                // StreamReadBytes.
                streamReader = new StreamReader(LocalPassFile, encoding);
                getByte = getFile.StreamReadBytes(streamReader);
                streamReader.Close();

                this.Data = getByte;
                CoReports.WriteLogMethod(1, "", null);

            }
            catch (Exception ex)
            {
                // A read failure, or any exception thrown by the Data setter, is passed here with
                // the file name, so it is logged or rethrown under this method's name.
                CoReports.WriteLogMethod(1, fileName, ex);
            }
            finally
            {
                if (workFile != null)
                {
                    workFile.Dispose();
                }
            }
        }


        //--------------------------------------
        //ダミーデータ取得
        //--------------------------------------
        public void SetDummyData()
        {
            // The dummy string is turned into bytes with Encoding.Default and then goes through
            // all the Data setter checks.
            Data = Encoding.Default.GetBytes((string)GetProperty(EmPropertyId.BarDummyData));
        }
        //--------------------------------------
        //データ設定
        //--------------------------------------
        public void SetData(object data)
        {
            // Only a byte array is accepted. Null and any other type, such as a string, are
            // reported as invalid data.
            if (data is byte[])
            {
                this.Data = (byte[])data;
            }
            else
            {
                CoReports.WriteLogProperty(1, data, new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
            }
        }

        //--------------------------------------
        //バーコードデータ消去
        //--------------------------------------
        public void Clear()
        {
            // Any pending change to the input data is dropped from UpdateDataList by object ID.
            // The CxQR's bytes are then cleared directly instead of being recorded as a new
            // change.
            PropertyControl.DeleteChangeIdData((long)cxObject.ObjectID, EmPropertyId.BarInputData, UpdateDataList);

            (cxObject as CxQR).InputData = null;
        }


        //--------------------------------------
        //URL取得
        //--------------------------------------
        internal string GetURL()
        {
            // Internal counterparts of the URL property that read and write the same ObjectUrl
            // value.
            return (string)this.GetProperty(EmPropertyId.ObjectUrl);
        }

        //--------------------------------------
        //URL設定
        //--------------------------------------
        internal void SetURL(string url)
        {
            // Null is reported the same way as in the URL setter.
            CoReports.NullCheck(url);
            ChangeProperty(EmPropertyId.ObjectUrl, url);
        }

        #endregion

    }
}
