/*
 * An image field whose data can come from raw bytes, from a file found under the data path or
 * through a URL file, or from the dummy data property. Each route ends by setting ImageFileName to
 * a file path through ChangeProperty. Bytes are first written to a work file and then opened as a
 * System.Drawing.Bitmap to check that they form a readable image. If the check fails, the work
 * file is deleted and an error is reported. Clear removes the ImageFileName change from
 * UpdateDataList and empties the file name of the underlying CxImage. URL and the internal URL
 * methods read and write the ObjectUrl property.
 */
using System;
using System.Text;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CnDraw;

namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// 当クラスは、イメージフィールドオブジェクトです。
    /// </summary>
    public class CnImageField : CnImage , IField
    {
        internal CnImageField()
            : base()
        {
        }

        /// <summary>
        /// イメージフィールドデータを取得および設定する。
        /// </summary>
        new public byte[] Data
        {
            // The setter never writes base.Data; it only records a work file path through
            // ChangeProperty.
            get
            {
                return base.Data;
            }
            set
            {
                // nullでないならファイルを作成し、ファイル名でChangePropertyを呼び出す
                if (value != null)
                {
                    // The work file path comes from the FED object of the form that owns this
                    // field's layer, so the field must already sit on a layer of a page of a form.
                    string workFilePath = this.cnLayer.CnPage.CnForm.FedObject.WorkFileName();

                    // 画像ファイルを確認
                    System.IO.FileStream workFile = new FileStream(workFilePath, System.IO.FileMode.Create, System.IO.FileAccess.Write);
                    // The bytes are written in full and the stream is closed before the bitmap
                    // test, so Bitmap opens a complete file. An empty array produces an empty
                    // file, which then fails the test.
                    workFile.Write(value, 0, value.Length);
                    workFile.Close();
                    try
                    {
                        // Loading and immediately disposing a Bitmap serves only as a format
                        // check; any exception means the bytes are not a readable image.
                        System.Drawing.Bitmap testImg = new System.Drawing.Bitmap(workFilePath);
                        testImg.Dispose();
                    }
                    catch
                    {
                        if (workFilePath != string.Empty)
                        {
                            cnLayer.CnPage.CnForm.CnDraw.WorkFile.DeleteFile(workFilePath);
                        }
                        // 改竄されたファイルの場合、正しいエラーメッセージを表示する
                        CoReports.WriteLogMethod(1, value, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
                    }
                    // The closed stream's Name still gives the work file path, and that path
                    // becomes the ImageFileName property.
                    ChangeProperty(EmPropertyId.ImageFileName, workFile.Name);                    
                }
                else
                {
                    // nullが代入された場合は空文字列でChangePropertyを呼び出し、記入されたデータを初期化をおこなう
                    ChangeProperty(EmPropertyId.ImageFileName, string.Empty);                    
                }
            }
        }

        /// <summary>
        /// フィールドIDを取得する。
        /// </summary>
        public int FieldId
        {
            get
            {
                return (int)GetProperty(EmPropertyId.ObjectFieldNo);
            }
        }
        
        /// <summary>
        /// データのURLを取得および設定する。
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        [System.Obsolete("今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。", false)]
        public string URL
        {
            get
            {
                return (string) GetProperty(EmPropertyId.ObjectUrl);
            }
            set
            {
                CoReports.NullCheck(value);
                this.ChangeProperty(EmPropertyId.ObjectUrl, value);
            }
        }

        /// <summary>
        /// 指定したファイルを読み込み、ファイル名プロパティを設定する。
        /// </summary>
        /// <param name="fileName">ファイル名。</param>
        public void LoadDataFile(string fileName)
        {
            //ファイル名で呼び出されなかったらエラー
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;

            Alvovia.CxCommon.Util.GetFile getFile = new Alvovia.CxCommon.Util.GetFile();

            // Receives the resolved path from FindFile or FindUrlFile through ref. That path, not
            // the name passed in, is what gets stored.
            string GetFileName = "";                                  //Fileの検索名
            // Zero means found. The values -1 and -2 are reported below with the NotDataFile and
            // OpenDataException keys.
            long result;                                              //Fileの取得結果

            // Non-empty only when the direct search failed, so the delete after a failed image
            // check applies only to the path left by the URL search.
            string tmpfile = string.Empty;

            // ファイル名が空の場合はエラー
            if (string.Empty == fileName)
            {
                CoReports.WriteLogMethod(1, fileName, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName"));
            }

            // The first lookup is under the draw control's DataPath; a nonzero result sends the
            // search on to FindUrlFile.
            result = getFile.FindFile(ref GetFileName, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName, true);   

            //ファイルが見つからなかったため、URLファイルからFileの検索を行う
            if (result != 0)
            {
                // URLの検索
                if (getFile.FindUrlFile(cnLayer.CnPage.CnForm.CnDraw.WorkFile, ref GetFileName, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName) == 0)
                {
                    //URLファイルからFileを検索できた場合、0を返している
                    result = 0;
                }
                // Set whether or not the URL search succeeded.
                tmpfile = GetFileName;
            }
            // When the URL search also fails, result still holds FindFile's code, so the -1 and -2
            // checks here test FindFile's result.
            if (result == -1)
            {
                CoReports.WriteLogMethod(1, fileName, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.NotDataFile"));
            }
            else if (result == -2)
            {
                CoReports.WriteLogMethod(1, fileName, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.OpenDataException"));
            }

            // 画像ファイルを確認
            try
            {
                // The same load-and-dispose check as the Data setter, applied to the resolved
                // path.
                System.Drawing.Bitmap testImg = new System.Drawing.Bitmap(GetFileName);
                testImg.Dispose();
            }
            catch
            {
                if (tmpfile != string.Empty)
                {
                    cnLayer.CnPage.CnForm.CnDraw.WorkFile.DeleteFile(tmpfile);
                }
                CoReports.WriteLogMethod(1, fileName, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.InjusticeDataFile"));
            }

            // The resolved path is stored as ImageFileName, so a file found through the URL search
            // is referenced at its found location.
            ChangeProperty(EmPropertyId.ImageFileName, GetFileName);            

            CoReports.WriteLogMethod(1, "", null);

        }
        /// <summary>
        /// 指定したファイルを読み込み、ファイル名プロパティを設定する。
        /// </summary>
        /// <param name="fileName">ファイル名。</param>
        public virtual void LoadDataFile(string fileName, Encoding encoding)
        {
            // The encoding is not used here; images load exactly as in the one-argument overload.
            LoadDataFile(fileName);
        }

        /// <summary>
        /// ダミーデータを指定したファイルを読み込み、ファイル名プロパティを設定する。
        /// </summary>
        public void SetDummyData()
        {
            // The dummy data property holds a file name. It goes straight to ImageFileName through
            // SetFileName, without the search or the image check that LoadDataFile makes.
            string setDummyFile = (string)this.GetProperty(EmPropertyId.ImageDummyData);
            this.SetFileName(setDummyFile);

        }

        /// <summary>
        /// オブジェクトのデータを設定する。
        /// </summary>
        /// <param name="data">オブジェクトのデータを保持する値。</param>
        public void SetData(object data)
        {
            // Only byte arrays are accepted; they go through the Data setter with its work file
            // and image check. Anything else, including null, is reported as invalid property
            // data. Assigning Data directly is the way to clear with null.
            if (data is byte[])
            {
                this.Data = (byte[])data;
            }
            else
            {
                CoReports.WriteLogProperty(1, data, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
            }
        }
        
        /// <summary>
        /// オブジェクトのデータを削除する。
        /// </summary>
        public void Clear()
        {
            //UpdateDataListからImageディレクトリ情報を外す
            Alvovia.CnDraw.PropertyControl.DeleteChangeIdData((long)this.cxObject.ObjectID, EmPropertyId.ImageFileName, this.UpdateDataList);
            (this.cxObject as Alvovia.CxCommon.Fed.Object.CxImage).FileName = string.Empty;
        }

        #region RDOracle.dll専用メソッド
        /// <summary>
        /// ファイル名プロパティを設定する。
        /// </summary>
        /// <param name="fileName">ファイル名。</param>
        internal void SetFileName(string fileName)
        {
            // Sets ImageFileName with no null, existence or image check; SetDummyData relies on
            // this.
            ChangeProperty(EmPropertyId.ImageFileName, fileName);
        }
        /// <summary>
        /// データのURLを取得する。
        /// </summary>
        internal string GetURL()
        {
            return (string)GetProperty(EmPropertyId.ObjectUrl);
        }
        /// <summary>
        /// URLを設定する。
        /// </summary>
        /// <param name="url">URL。</param>
        internal void SetURL(string url )
        {
            // Same null check and ObjectUrl change as the URL setter.
            CoReports.NullCheck(url);
            ChangeProperty(EmPropertyId.ObjectUrl, url);
        }
        #endregion
    }
}
