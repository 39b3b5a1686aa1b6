/*
 * Reads a page's update data records back from the binary document and either applies them to a
 * copy of the form or collects them as RenewalData, reversing WriteUpdate. Each public page method
 * goes through PageRead. PageRead loads the data record index and maps the first page's layers by
 * their current numbers into pageLayers. It then seeks to each record and dispatches on its type
 * in RecordRead. Property records flow through ChangesRead, ValueRead and TypedValue, while draw
 * records hand the stream to ReadForm. SetBinaryReader has to come first, since the reads use the
 * reader it sets.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		更新データ読み込みクラス (Writer.WriteUpdate の逆)
	/// </summary>
	internal class ReadUpdate : ReadCommon
	{
		/// <summary>プロパティ番号の変換</summary>
		private ConvertPropertyId convert = new ConvertPropertyId();

		/// <summary>読み込み中のページのレイヤー (キー：読み込み前のレイヤー番号)</summary>
		private Dictionary<int, CxLayer> pageLayers = new Dictionary<int, CxLayer>();

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ReadUpdate()
		{
		}

		/// <summary>
		/// 読み込みストリームを設定します。
		/// </summary>
		/// <param name="reader">読み込みストリーム</param>
		public void SetBinaryReader(BinaryReader reader)
		{
			this.reader = reader;
			this.readSize = 0;
		}

		/// <summary>
		/// ページの更新データを読み込み、フォームに反映します。
		/// </summary>
		/// <param name="fed">ページのフォーム (フォームの複製)</param>
		/// <param name="header">文書ヘッダ</param>
		public void PageUpadateRead(ref CxFedObject fed, DocumentHeader header)
		{
			// With no RenewalData, every property change and drawn object is applied directly to
			// fed.
			PageRead(fed, null, false);
		}

		/// <summary>
		/// ページの更新データのうち、プリンタ・フォーム・レイヤーへの変更だけを反映します。
		/// (オブジェクトを除いたフォームに注釈を置くため)
		/// </summary>
		/// <param name="fed">ページのフォーム (オブジェクトなし)</param>
		/// <param name="header">文書ヘッダ</param>
		public void PageUpadateReadForAnnotation(ref CxFedObject fed, DocumentHeader header)
		{
			// Annotation mode makes PageRead skip the object and draw records, so only printer,
			// form and layer changes reach fed.
			PageRead(fed, null, true);
		}

		/// <summary>
		/// ページの更新データを反映せずに取得します。
		/// </summary>
		/// <param name="fed">ページのフォーム (変更の対象を探す)</param>
		/// <param name="header">文書ヘッダ</param>
		/// <returns>更新データ</returns>
		public RenewalData GetRenewalData(ref CxFedObject fed, DocumentHeader header)
		{
			// The changes land in renewal instead of fed; fed is still used to find each change's
			// target and its current property type.
			RenewalData renewal = new RenewalData();
			PageRead(fed, renewal, false);
			return renewal;
		}

		/// <summary>
		/// 文書のフォント情報を読み込みます。
		/// </summary>
		/// <param name="fontList">読み込み先のフォントリスト</param>
		/// <param name="header">文書ヘッダ (フォント情報の位置)</param>
		public void AddFontList(CxFontList fontList, DocumentHeader header)
		{
			// The font block is found by its absolute offset from the header, and ReadForm reads
			// it from this same stream.
			reader.BaseStream.Position = header.fontInfoOffset;
			ReadForm formRead = new ReadForm();
			formRead.SetBinaryReader(reader);
			try
			{
				formRead.FontInfoRead(fontList);
			}
			catch (Exception e) when (e is InvalidDataException || e is EndOfStreamException)
			{
				// Malformed or truncated font data is reported as a document file error, like the
				// other read failures.
				ReadError();
			}
		}

		/// <summary>
		/// データレコードのインデックスを読み込みます。
		/// </summary>
		/// <param name="index">インデックス情報</param>
		/// <returns>正しく読めた時true</returns>
		public bool DataRecordIndexRead(ref IndexInfo index)
		{
			// A ref parameter cannot be used inside an anonymous method, so the index is read into
			// a local copy and assigned back afterwards.
			IndexInfo read = index;
			bool result = SectionRead(EmBinaryDocInfoID.DataRecordIndex, delegate(int size)
			{
				read.size = size;
				read.version = NumericReadUint();
				NumericReadUint();	// 帳票番号 (ページインデックスにもある)
				// The record list read here is what WriteUpdate.WriteDataRecord wrote: the type,
				// absolute position and length of each record.
				IndexDataRead(ref read);
			});
			index = read;
			return result;
		}

		/// <summary>
		/// ページのデータレコードを読み込みます。
		/// </summary>
		/// <param name="fed">ページのフォーム</param>
		/// <param name="renewal">更新データの格納先 (null は フォームに反映)</param>
		/// <param name="annotation">注釈用 (オブジェクトの変更と追加を読まない)</param>
		private void PageRead(CxFedObject fed, RenewalData renewal, bool annotation)
		{
			IndexInfo index = new IndexInfo();
			// A false result means the data record index section could not be read, which is
			// reported as a file error.
			if (!DataRecordIndexRead(ref index))
			{
				ReadError();
			}
			// Layers are looked up by the numbers they had before any change reorders them.
			pageLayers.Clear();
			// Only the first page's layers are mapped, and clearing beforehand keeps a previously
			// read page's layers out of the lookup.
			foreach (CxLayer layer in fed.PageList[0].LayerList)
			{
				pageLayers[layer.Index] = layer;
			}
			try
			{
				foreach (IndexData data in index.dataList)
				{
					EmBinaryUpdateType type = (EmBinaryUpdateType)data.no;
					// Skipped records need no reading because each record is reached by seeking to
					// its own pointer, not by reading on from the previous one.
					if (annotation && (type == EmBinaryUpdateType.Object || type == EmBinaryUpdateType.Draw))
					{
						continue;
					}
					reader.BaseStream.Position = data.pointer;
					RecordRead(type, fed, renewal);
					// Each record must end exactly at pointer + size; for example, a record at 144
					// with size 20 must leave the position at 164, or it is treated as misread.
					if (reader.BaseStream.Position != data.pointer + data.size)
					{
						ReadError();
					}
				}
			}
			catch (Exception e) when (e is InvalidDataException || e is EndOfStreamException)
			{
				// Bad data or a short stream in any record becomes a document file error,
				// including the InvalidDataException thrown for an unknown type.
				ReadError();
			}
		}

		/// <summary>
		/// 種別ごとのデータレコードを読み込みます。
		/// </summary>
		private void RecordRead(EmBinaryUpdateType type, CxFedObject fed, RenewalData renewal)
		{
			int count;
			switch (type)
			{
				case EmBinaryUpdateType.Printer:
					// Printer changes target the first printer of the form.
					ChangesRead(type, fed.PrinterList[0], fed, renewal == null ? null : renewal.PrintersList);
					break;
				case EmBinaryUpdateType.Form:
					// The form record holds two change lists in a fixed order, the form header's
					// first and then the first page's, matching WriteUpdate.
					ChangesRead(type, fed.Header, fed, renewal == null ? null : renewal.FormsList);
					ChangesRead(type, fed.PageList[0], fed, renewal == null ? null : renewal.PageList);
					break;
				case EmBinaryUpdateType.Layer:
					// A layer record is a count, then each layer's number and change list; an
					// unknown number gives a null target, whose changes are read and dropped.
					count = NumericReadUint();
					for (int i = 0; i < count; i++)
					{
						CxLayer layer = FindLayer(NumericReadUint());
						ChangesRead(type, layer, fed, renewal == null ? null : renewal.LayersList);
					}
					break;
				case EmBinaryUpdateType.Object:
					count = NumericReadUint();
					for (int i = 0; i < count; i++)
					{
						CxBaseClass target = fed.FindIndexClass(NumericReadUint());
						// Column and row are stored as 32-bit words and narrowed, so the writer's
						// -1 for a non-cell stays -1 and the cell lookup is skipped.
						short column = (short)NumericReadUint();
						short row = (short)NumericReadUint();
						// A list cell is addressed by its list and its column and row.
						if (column >= 0 && target is CxList)
						{
							target = ((CxList)target).GetCellData(column, row);
						}
						ChangesRead(type, target, fed, renewal == null ? null : renewal.ObjectsList);
					}
					break;
				case EmBinaryUpdateType.Draw:
					// A draw record is a layer number followed by an object list, and a layer not
					// on the first page makes the data invalid.
					int layerIndex = NumericReadUint();
					CxLayer drawLayer = FindLayer(layerIndex);
					if (drawLayer == null)
					{
						throw new InvalidDataException();
					}
					CxObjectList objects = drawLayer.ObjectList;
					// When collecting, the objects go into a fresh list keyed by layer number
					// instead of being added to the layer itself.
					if (renewal != null)
					{
						objects = new CxObjectList(drawLayer);
						renewal.DrawObjectList[layerIndex] = objects;
					}
					ReadForm formRead = new ReadForm();
					formRead.SetBinaryReader(reader);
					formRead.ObjectListRead(objects, fed.WorkFile);
					break;
				default:
					throw new InvalidDataException();
			}
		}

		/// <summary>
		/// プロパティ変更を読み込み、対象に反映するか更新データに加えます。
		/// </summary>
		/// <param name="type">データレコードの種別</param>
		/// <param name="target">変更の対象 (見つからない時 null: 読み飛ばす)</param>
		/// <param name="fed">ページのフォーム</param>
		/// <param name="renewalList">更新データの格納先 (null は対象に反映)</param>
		private void ChangesRead(EmBinaryUpdateType type, CxBaseClass target, CxFedObject fed, ArrayList renewalList)
		{
			int count = NumericReadUint();
			PropChange prop = null;
			// A PropChange is only made for a found target with at least one change, so empty or
			// unmatched change lists leave renewalList untouched.
			if (renewalList != null && target != null && count > 0)
			{
				prop = new PropChange();
				prop.Id = (long)target.ObjectID;
				renewalList.Add(prop);
			}
			for (int i = 0; i < count; i++)
			{
				int code = NumericReadUint();
				// The value is read before the id is checked so the stream stays aligned even when
				// the change is then skipped.
				object value = ValueRead(code, fed);
				EmPropertyId id = convert.EnumToPropertId(code, type);
				if (target == null || id == EmPropertyId.None)
				{
					continue;
				}
				value = TypedValue(target, id, value);
				if (prop != null)
				{
					ChangeData change = new ChangeData();
					change.ChangeId = id;
					change.Data = value;
					prop.ChangeList.Add(change);
				}
				else
				{
					// With no renewal list, the change is applied to the target at once.
					target.ChangeProperty(id, value);
				}
			}
		}

		/// <summary>
		/// プロパティ番号の型に従って値を読み込みます。(WriteUpdate.ValueWrite の逆)
		/// </summary>
		private object ValueRead(int code, CxFedObject fed)
		{
			// The value layout is chosen by the code's type and must mirror
			// WriteUpdate.ValueWrite, because each case consumes a different number of bytes.
			switch (convert.GetPropertyIdType(code))
			{
				case ConvertPropertyId.CHANGE_TYPE_SHORT:
					return (short)NumericReadShort();
				case ConvertPropertyId.CHANGE_TYPE_LONG:
					if (convert.IsColor(code))
					{
						return ColorRead();
					}
					return NumericReadUint();
				case ConvertPropertyId.CHANGE_TYPE_INT:
					return NumericReadUint();
				case ConvertPropertyId.CHANGE_TYPE_STR:
					return StringRead();
				case ConvertPropertyId.CHANGE_TYPE_IMAGE:
					// The embedded image is put in a work file, which becomes the file name.
					string fileName = StringRead();
					int length = NumericReadUint();
					// A zero length keeps the stored file name; otherwise the bytes go to a new
					// temporary file of the work file, and that path is returned.
					if (length > 0)
					{
						fileName = fed.WorkFile.GetTemporaryFileName();
						File.WriteAllBytes(fileName, BytesRead(length));
					}
					return fileName;
				case ConvertPropertyId.CHANGE_TYPE_STRINGLIST:
				case ConvertPropertyId.CHANGE_TYPE_STRINGLIST_2:
					return StringList2Read();
				case ConvertPropertyId.CHANGE_TYPE_POLYPOINT:
					// A single point has no count before it, unlike the point list below.
					return PointRead();
				case ConvertPropertyId.CHANGE_TYPE_BYTEARRAY:
					return BytesRead(NumericReadUint());
				case ConvertPropertyId.CHANGE_TYPE_POINTLIST:
					Point[] points = new Point[NumericReadUint()];
					for (int i = 0; i < points.Length; i++)
					{
						points[i] = PointRead();
					}
					return points;
				default:
					throw new InvalidDataException();
			}
		}

		/// <summary>
		/// 読み込んだ数値を対象のプロパティの型 (列挙型は int) にそろえます。
		/// </summary>
		private object TypedValue(CxBaseClass target, EmPropertyId id, object value)
		{
			object current = null;
			// Strings, non-convertible values, and targets that do not report a convertible,
			// non-string current value all keep the value as read.
			if (!(value is IConvertible) || value is string || !target.GetProperty(id, ref current)
				|| !(current is IConvertible) || current is string)
			{
				return value;
			}
			Type type = current.GetType();
			// The value takes the property's current type, with enums as int; for example, an int
			// 3 read for a short property becomes (short)3.
			return Convert.ChangeType(value, type.IsEnum ? typeof(int) : type);
		}

		/// <summary>
		/// 座標を読み込みます。
		/// </summary>
		private Point PointRead()
		{
			int x = NumericReadUint();
			return new Point(x, NumericReadUint());
		}

		/// <summary>
		/// 1ページ目の指定番号のレイヤーを探します。
		/// </summary>
		private CxLayer FindLayer(int index)
		{
			CxLayer layer;
			// An unknown layer number yields null rather than an exception, and each caller
			// decides what that means.
			pageLayers.TryGetValue(index, out layer);
			return layer;
		}

		/// <summary>
		/// 読み込みエラー
		/// </summary>
		private void ReadError()
		{
			new ThrowError().ThrowKey("Alvovia.CxCommon.DocumentFileError");
		}
	}
}
