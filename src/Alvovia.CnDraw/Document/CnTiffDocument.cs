/*
 * Writes report forms as TIFF images through a TiffFileWriter created in the constructor. The
 * resolution, color mode, multi-page, compression and anti-alias setters push their values
 * straight to the writer, and Start copies the document metadata and output target. For each form,
 * PrintOut clones the form, merges the output data objects into the first page's layers, copies
 * each image with a file name into a temporary work file and passes the clone to the writer.
 * imageFileList maps each source image path to its temporary copy so a path is copied once per
 * job; End and Abort release those copies through WorkImageDelete.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.TiffFile;
using Alvovia.CxCommon.Util;

using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Document;

namespace Alvovia.CnDraw.Document
{
	/// <summary>
	///  Tiff形式の文書の出力に関する情報格納するクラスです。
	/// </summary>
	public class CnTiffDocument : CnDocument
	{
		// Tiffファイル出力クラス
		private TiffFileWriter tiffWriter;

		// 印刷に対する解像度の倍率
		private long resolution = 200;

		// 画面の色 
		private ConColorMode colorMode = ConColorMode.Monochrome;

		// 複数ページ
		private bool multiPage = true;

		// Tiffファイルの圧縮形式
		private ConTiffCompType compType = ConTiffCompType.LZW;

		// ワークディレクトリのパス
		private string workFilePath = string.Empty;

		// ワーク用フォルダ管理クラス
		private WorkFile workImageFile = new WorkFile(string.Empty);

		// 一時ファイル格納リスト
		private Dictionary<string, string> imageFileList = new Dictionary<string, string>();

		/// <summary>
		///  CnJob オブジェクトを初期化し、新しいインスタンスを生成します。
		/// </summary>
		/// <param name="job">出力帳票生成クラス</param>
		internal CnTiffDocument(CnJob job)
		{
			// The writer exists from construction, so setters can update it before Start; the
			// field defaults are pushed here.
			this.tiffWriter = new TiffFileWriter();

			this.tiffWriter.Resolution = this.resolution;
			// The writer takes an int: 1 for Color, 0 for any other mode.
			this.tiffWriter.ColorMode = ((this.colorMode == ConColorMode.Color) ? 1 : 0);
			this.tiffWriter.MultiPage = this.multiPage;
			// The writer's compression code is the enum's integer value minus one, so the two
			// numberings are offset by one.
			this.tiffWriter.CompType = (int)this.compType - 1;

			this.cnJob = job;
		}

		/// <summary>
		/// デストラクタです。
		/// </summary>
		~CnTiffDocument()
		{
			// Disposes the temporary-image folder holder and drops the cache map; per-job entries
			// are released earlier by WorkImageDelete.
			if (this.workImageFile != null)
			{
				this.workImageFile.Dispose();
			}

			if (this.imageFileList != null)
			{
				this.imageFileList.Clear();
			}

			this.workImageFile = null;
			this.imageFileList = null;			
		}

		/// <summary>
		/// 拡張子取得処理
		/// </summary>
		public override string FileExtension
		{
			get { return (string)base.WriteLogger(GetFile.TIFF_DOCUMENT_EXT); }
		}

		/// <summary>
		///  出力形式ががイメージファイルのとき（BITMAP、JPEG、PNG、GIF、TIFF）の印刷に対する解像度の倍率取得・設定処理
		/// </summary>  
		public long Resolution
		{
			get
			{
				return (long)base.WriteLogger(this.resolution);
			}
			set
			{
				// Accepted range is 1 through 600 inclusive: 600 is stored and sent to the writer,
				// while 0 or 601 is reported as TiffResolutionRange and the field keeps its
				// previous value.
				if (1 <= value && value <= 600)
				{
					this.resolution = (long)base.WriteLogger(value);
					this.tiffWriter.Resolution = this.resolution;
				}
				else
				{
					CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.TiffResolutionRange"));
				}
			}
		}

		/// <summary>
		///  画面の色の設定取得・設定処理
		/// </summary>
		public ConColorMode ColorMode
		{
			get
			{
				return (ConColorMode)base.WriteLogger(this.colorMode);
			}
			set
			{
				this.colorMode = (ConColorMode)base.WriteLogger(value);
				this.tiffWriter.ColorMode = ((this.colorMode == ConColorMode.Color) ? 1 : 0);
			}
		}

		/// <summary>
		/// 複数ページの場合TRUEそれ以外の場合FALSE取得・設定処理
		/// </summary>
		public bool MultiPage
		{
			get
			{
				return (bool)base.WriteLogger(this.multiPage);
			}
			set
			{
				this.multiPage = (bool)base.WriteLogger(value);
				this.tiffWriter.MultiPage = this.multiPage;
			}
		}

		/// <summary>
		/// 圧縮形式の取得・設定処理
		/// </summary>
		public ConTiffCompType CompType
		{
			get
			{
				return (ConTiffCompType)base.WriteLogger(this.compType);
			}
			set
			{
				this.compType = (ConTiffCompType)base.WriteLogger(value);
				this.tiffWriter.CompType = (int)this.compType - 1;
			}
		}

		/// <summary>
		/// 出力リトライ機能 取得・設定処理
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool RetryConvert
		{
			// Any assigned value is discarded and the getter always returns false.
			set { }
			get { return false; }
		}

		/// <summary>
		/// アンチエイリアス機能 取得・設定処理
		/// </summary>
		public bool AntiAlias
		{
			// Kept only on the writer, not in a field.
			get { return (bool)base.WriteLogger(this.tiffWriter.AntiAlias); }
			set { this.tiffWriter.AntiAlias = (bool)base.WriteLogger(value); }
		}

		/// <summary>
		/// Job 開始処理
		/// </summary>
		/// <param name="documentPath">文書ファイル格納パス</param>
		/// <param name="outputName">文書内ファイル名</param>
		/// <param name="workPath">ワークディレクトリのパス</param>
		internal override void Start(string documentPath, string outputName, string workPath)
		{
			//出力文書ファイル名が指定されていない場合は、入力文書ファイルに「.tif」を付けて
			//出力文書ファイル名を生成する。
			string outDocumentFileName = "";

			// With no stream, CreateDocumentFileName builds the name from documentFileName,
			// documentPath and the TIFF extension.
			if (((CnStreamOutJob)this.cnJob).Stream == null)
			{
				long result = getFile.CreateDocumentFileName(out outDocumentFileName, documentFileName, documentPath, this.FileExtension, true);
				switch (result)
				{
					case -3:
						//ファイル名が不正
						CoReports.WriteLogMethod(2, documentPath, new CnException("Alvovia.CnDraw.Error.Directory"));
						break;
					case -2:
						//その他エラー
						CoReports.WriteLogMethod(2, documentPath, new CnCreateDocumentException());
						break;
					default:
						break;
				}
			}

			// Kept for PrintOut, which creates temporary image copies under this path.
			this.workFilePath = workPath;

			// documentFileName changes only for file output; with a stream it keeps its prior
			// value.
			if (((CnStreamOutJob)this.cnJob).Stream == null)
			{
				//ファイル拡張子がない場合はtifのみつける
				if (Path.GetExtension(outDocumentFileName) == string.Empty)
				{
					outDocumentFileName += this.FileExtension;
				}

				//出力文書ファイル名を設定する。
				documentFileName = outDocumentFileName;
			}

			//PCL 固定 カラーのみ Group3FAX,Group4FAX,Packbits 圧縮は使用できない
			if (this.colorMode == ConColorMode.Color)
			{
				switch (this.compType)
				{
					case ConTiffCompType.Group4Fax:
					case ConTiffCompType.Group3Fax:
					case ConTiffCompType.Packbits:
						CoReports.WriteLogMethod(2, documentPath, new CnException("Alvovia.CnDraw.Error.TiffCompType"));
						break;
					default:
						break;
				}
			}

			//出力文書情報を設定する。
			this.tiffWriter.Author = this.author;
			this.tiffWriter.Keywords = this.keywords;
			this.tiffWriter.DocumentName = this.cnJob.OutputName;	
			this.tiffWriter.CreationTime = this.creationTime;

			this.tiffWriter.Stream = ((CnStreamOutJob)cnJob).Stream;
			// Stream output forces multi-page on the writer only; the multiPage field and the
			// MultiPage getter keep their own value.
			if (tiffWriter.Stream != null)
			{
				tiffWriter.MultiPage = true;
			}

			//Tiff 出力準備
			this.tiffWriter.StartJob(outDocumentFileName, outputName, this.cnJob.CnDraw.InDrawLevel);
		}

		/// <summary>
		/// 文書ファイル出力処理
		/// </summary>
		/// <param name="outForm"></param>
		/// <param name="flags"></param>
		/// <param name="pageBreak"></param>
		internal override void PrintOut(CnForm outForm, long flags, bool pageBreak)
		{
			//URL埋め込み処理
			URLEmbed(outForm);

			try
			{
				long outFlags = flags;

				//拡張文字があるファイルの場合は拡張文字の画像を使用する
				if (this.extCharMng != null && this.extCharMng.IsExtCharFile())
				{
					outFlags |= 256;
				}

				//印刷形式設定
				CxPrinter printer = cnJob.cnPrinter.CxPrinter;
				if (printer == null)
				{
					printer = new CxPrinter();
				}

				//フォームを複製しアウトプットコレクション内データセットを入れる
				CxFedObject copyForm = outForm.FedObject.Clone();
				// For each data-set index, its objects are cloned into the first layer of page 0
				// whose Index matches; an index with no matching layer adds nothing.
				foreach (int index in outForm.DataCollection.DrawObjectList.Keys)
				{
					//データセットのデータ(描画項目)を取得
					CxObjectList outObjectList = (CxObjectList)outForm.DataCollection.DrawObjectList[index];

					//描画データセットを入れ込む
					foreach (CxLayer layer in copyForm.PageList[0].LayerList)
					{
						if (layer.Index == index)
						{
							foreach (CxObject copyObject in outObjectList)
							{
								layer.ObjectList.Add((CxObject)copyObject.Clone());
							}
							// Stops at the first matching layer, so objects are added once even
							// when layer indexes repeat.
							break;
						}
					}
				}

				// Every page of the clone, not only page 0, is scanned for images.
				foreach (CxPage page in copyForm.PageList)
				{
					foreach (CxLayer layer in page.LayerList)
					{
						foreach (CxObject cxObj in layer.ObjectList)
						{
							if (cxObj is CxImage)
							{
								CxImage cxImage = (CxImage)cxObj;
								string imagePath = cxImage.FileName;
								// Images without a file name are left untouched; a non-empty
								// TempFile, as set for URL images, becomes the copy source instead
								// of FileName.
								if (imagePath.Length != 0)
								{
									//URLの場合
									if (cxImage.TempFile.Length > 0)
									{
										imagePath = cxImage.TempFile;
									}

									string newFileName = string.Empty;
									// On its first occurrence a source path is copied to a new
									// temporary name, overwriting any file there; later
									// occurrences reuse that copy, e.g. two forms showing the same
									// logo copy it once.
									if (this.imageFileList.ContainsKey(imagePath) == false)
									{									
										newFileName = workImageFile.GetTemporaryFileName(workFilePath);
										File.Copy(imagePath, newFileName, true);

										imageFileList.Add(imagePath, newFileName);
									}
									else
									{
										newFileName = this.imageFileList[imagePath];
									}

									((CxImage)cxObj).FileName = newFileName;
									// TempFile is cleared so the clone's image refers only to the
									// temporary copy.
									cxImage.TempFile = "";
								}
							}
						}
					}
				}

				// The writer receives the clone and the printer object itself.
				tiffWriter.PageOut(copyForm, printer, outFlags, this.extCharMng, pageBreak);
			}
			catch (Exception ex)
			{
				//リソース解放
				Abort();
				// Abort ends the writer, deletes the document file and releases the temporary
				// images before the failure is reported as CnWriteDocumentException.
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(ex));
			}
		}

		/// <summary>
		/// 出力処理を異常終了する。
		/// </summary>
		internal override void Abort()
		{
			// The constructor created the writer, so no null test is needed here.
			tiffWriter.AbortJob();

			//ワークファイル（ドキュメントファイル）を削除する。
			if (workFile != null)
			{
				workFile.DeleteFile(this.documentFileName);
			}

			//一時画像ファイルを削除する
			WorkImageDelete();
		}

		/// <summary>
		/// 文書ファイル出力処理終了
		/// </summary>
		internal override bool End()
		{
			// Temporary images are released only after EndJob succeeds; if EndJob throws, Abort
			// releases them instead and false is returned.
			try
			{
				//出力終了処理
				tiffWriter.EndJob();

				//一時画像ファイルを削除する
				WorkImageDelete();

				return true;
			}
			catch (Exception ex)
			{
				//リソース解放
				Abort();
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(ex));
				return false;
			}
		}

		/// <summary>
		/// 出力種別
		/// </summary>
		internal override ConFileType FileType
		{
			get { return ConFileType.Tiff; }
		}

		/// <summary>
		/// コピー処理
		/// </summary>
		/// <param name="document"></param>
		internal override void Copy(CnDocument document)
		{
			// Values go through the public setters, so Resolution is range-checked again and each
			// change reaches the writer.
			if (!(document is CnTiffDocument))
			{
				return;
			}

			CnTiffDocument inDocument = document as CnTiffDocument;

			this.AntiAlias = inDocument.AntiAlias;
			this.Author = inDocument.Author;
			this.ColorMode = inDocument.ColorMode;
			this.CompType = inDocument.CompType;
			this.CreationTime = inDocument.CreationTime;
			this.DocumentName = inDocument.DocumentName;
			this.Keywords = inDocument.Keywords;
			this.MultiPage = inDocument.MultiPage;
			this.Resolution = inDocument.Resolution;
		}

		/// <summary>
		/// 一時画像ファイル削除処理
		/// </summary>
		private void WorkImageDelete()
		{
			// Each cached temporary path is passed to RemoveAtWorkFile, then the map is emptied so
			// the next job copies its images afresh.
			foreach (string workPath in imageFileList.Keys)
			{
				workImageFile.RemoveAtWorkFile(imageFileList[workPath]);
			}

			imageFileList.Clear();
		}

	}
}
