/*
 * Turns a page's RenewalData into the data record block that ReadUpdate reads back.
 * PageUpadateWrite builds one buffered record per non-empty kind of change, plus one draw record
 * for each layer with added objects. AddRecord collects each record's type and length.
 * WriteDataRecord then works out each record's absolute position, writes the index section and
 * appends the buffered records in the same order. Inside records, TargetChangesWrite and
 * ChangesWrite put counts before items, so they filter first and write afterwards.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		更新データ書き込みクラス (ページごとのフォームへの変更と追加オブジェクト)
	/// </summary>
	/// <remarks>
	/// ページのデータはデータレコードのインデックス (種別、位置、長さ) の後に、種別ごとのレコードが続きます。
	/// プリンタ・フォーム・レイヤー・オブジェクトのレコードはプロパティ変更 (ConvertPropertyId の番号と値)、
	/// 描画レコードはレイヤー番号と WriteForm.ObjectListWrite のオブジェクトリストです。
	/// </remarks>
	internal class WriteUpdate : WriteCommon
	{
		/// <summary>データレコードインデックスのバージョン</summary>
		private const int DATA_RECORD_INDEX_VERSION = 1;

		/// <summary>セル以外のオブジェクトの列・行</summary>
		private const int NOT_CELL = -1;

		/// <summary>プロパティ番号の変換</summary>
		private ConvertPropertyId convert = new ConvertPropertyId();

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="writer">ライターオブジェクト</param>
		public WriteUpdate(BinaryWriter writer)
		{
			this.writer = writer;
		}

		/// <summary>
		/// ページの更新データを書き込みます。
		/// </summary>
		/// <param name="fedOrg">元のフォーム</param>
		/// <param name="renewal">ページの更新データ</param>
		/// <param name="header">文書ヘッダ</param>
		public void PageUpadateWrite(CxFedObject fedOrg, RenewalData renewal, DocumentHeader header)
		{
			IndexInfo index = new IndexInfo();
			// index.dataList and binaryList are kept in step: entry i of one describes the bytes
			// of entry i of the other.
			index.dataList = new List<IndexData>();
			List<byte[]> binaryList = new List<byte[]>();

			// A kind with no changes gets no record at all, and the reader only visits record
			// types listed in the index.
			if (renewal.PrintersList.Count > 0)
			{
				AddRecord(index, binaryList, EmBinaryUpdateType.Printer, delegate
				{
					ChangesWrite(renewal.PrintersList, null);
				});
			}
			if (renewal.FormsList.Count > 0 || renewal.PageList.Count > 0)
			{
				AddRecord(index, binaryList, EmBinaryUpdateType.Form, delegate
				{
					// The header's changes and the first page's changes share one form record in
					// this order, each with its own count.
					ChangesWrite(renewal.FormsList, fedOrg.Header);
					ChangesWrite(renewal.PageList, fedOrg.PageList[0]);
				});
			}
			if (renewal.LayersList.Count > 0)
			{
				AddRecord(index, binaryList, EmBinaryUpdateType.Layer, delegate
				{
					// Layers are identified by their current Index, which ReadUpdate matches
					// against the page's layers as they stand before changes.
					TargetChangesWrite(renewal.LayersList, delegate(PropChange prop)
					{
						return fedOrg.FindObjectIdClass((ulong)prop.Id) as CxLayer;
					}, delegate(CxBaseClass layer)
					{
						NumericWriteUint(layer.Index);
					});
				});
			}
			if (renewal.ObjectsList.Count > 0)
			{
				AddRecord(index, binaryList, EmBinaryUpdateType.Object, delegate
				{
					TargetChangesWrite(renewal.ObjectsList, delegate(PropChange prop)
					{
						return fedOrg.FindObjectIdClass((ulong)prop.Id) as CxObject;
					}, delegate(CxBaseClass obj)
					{
						// A list cell is addressed by its list and its column and row.
						CxData cell = obj as CxData;
						// A cell inside a list is written as the list's index plus its column and
						// row; any other object gets -1 for both, which the reader treats as not a
						// cell.
						if (cell != null && cell.ParentList != null)
						{
							NumericWriteUint(cell.ParentList.Index);
							NumericWriteUint(cell.Column);
							NumericWriteUint(cell.Row);
						}
						else
						{
							NumericWriteUint(obj.Index);
							NumericWriteUint(NOT_CELL);
							NumericWriteUint(NOT_CELL);
						}
					});
				});
			}
			// Each layer's added objects become a separate draw record keyed by the dictionary's
			// layer number, and empty or null lists are skipped.
			foreach (DictionaryEntry entry in renewal.DrawObjectList)
			{
				CxObjectList objects = (CxObjectList)entry.Value;
				if (objects == null || objects.Count == 0)
				{
					continue;
				}
				AddRecord(index, binaryList, EmBinaryUpdateType.Draw, delegate
				{
					NumericWriteUint((int)entry.Key);
					new WriteForm(writer, true).ObjectListWrite(objects);
				});
			}

			WriteDataRecord(renewal.FormNo, index, binaryList);
		}

		/// <summary>
		/// データレコードのインデックスとデータを書き込みます。インデックスの位置はここで決めます。
		/// </summary>
		/// <param name="formNo">帳票番号</param>
		/// <param name="index">インデックス情報 (種別と長さ)</param>
		/// <param name="binaryList">各レコードのデータ</param>
		public void WriteDataRecord(int formNo, IndexInfo index, List<byte[]> binaryList)
		{
			// Identifier, size, version, form number and count, then three words a record.
			int pointer = (int)writer.BaseStream.Position + GetNumericUintSize() * (5 + 3 * index.dataList.Count);
			// Records follow the index back to back, so each pointer is the previous one plus its
			// length; for example, at position 100 with two records the first starts at 100 + 4 ×
			// 11 = 144.
			for (int i = 0; i < index.dataList.Count; i++)
			{
				IndexData data = index.dataList[i];
				data.pointer = pointer;
				// The element is taken out, updated and stored back into the list.
				index.dataList[i] = data;
				pointer += binaryList[i].Length;
			}

			SectionWrite(EmBinaryDocInfoID.DataRecordIndex, delegate
			{
				NumericWriteUint(DATA_RECORD_INDEX_VERSION);
				NumericWriteUint(formNo);
				IndexDataWrite(index);
			});
			// Records are appended in index order, which is what makes the computed pointers
			// match.
			foreach (byte[] binary in binaryList)
			{
				writer.Write(binary);
			}
		}

		/// <summary>
		/// レコードを作成して登録します。
		/// </summary>
		private void AddRecord(IndexInfo index, List<byte[]> binaryList, EmBinaryUpdateType type, Action body)
		{
			// The body is buffered so its length is known before anything reaches the real stream.
			byte[] binary = WriteToBytes(body);
			IndexData data = new IndexData();
			data.no = (int)type;
			data.size = binary.Length;
			index.dataList.Add(data);
			binaryList.Add(binary);
		}

		/// <summary>
		/// 対象ごとのプロパティ変更を対象数の後に書き込みます。対象の見つからない変更は書き込みません。
		/// </summary>
		/// <param name="propList">PropChangeのリスト</param>
		/// <param name="findTarget">対象を探す処理</param>
		/// <param name="targetWrite">対象の指定を書き込む処理</param>
		private void TargetChangesWrite(ArrayList propList, Func<PropChange, CxBaseClass> findTarget, Action<CxBaseClass> targetWrite)
		{
			List<PropChange> props = new List<PropChange>();
			List<CxBaseClass> targets = new List<CxBaseClass>();
			// Changes whose target cannot be found are dropped before the count is written, so the
			// count matches what follows.
			foreach (PropChange prop in propList)
			{
				CxBaseClass target = findTarget(prop);
				if (target != null)
				{
					props.Add(prop);
					targets.Add(target);
				}
			}
			NumericWriteUint(props.Count);
			for (int i = 0; i < props.Count; i++)
			{
				targetWrite(targets[i]);
				// Each target's PropChange is written alone with its own change count, resolving
				// codes against that target.
				ChangesWrite(new ArrayList { props[i] }, targets[i]);
			}
		}

		/// <summary>
		/// プロパティ変更を変更数の後に書き込みます。ファイルに番号のない変更は書き込みません。
		/// </summary>
		/// <param name="propList">PropChangeのリスト</param>
		/// <param name="target">変更の対象</param>
		private void ChangesWrite(ArrayList propList, CxBaseClass target)
		{
			List<ChangeData> changes = new List<ChangeData>();
			foreach (PropChange prop in propList)
			{
				foreach (ChangeData change in prop.ChangeList)
				{
					// A change needs a non-zero file code with a known value type, and the count
					// is written only after this filtering.
					int code = convert.PropertIdToEnum(change.ChangeId, target);
					if (code != 0 && convert.GetPropertyIdType(code) != -1)
					{
						changes.Add(change);
					}
				}
			}
			NumericWriteUint(changes.Count);
			foreach (ChangeData change in changes)
			{
				// The code is looked up again for the same change and target, so it matches the
				// one checked above.
				int code = convert.PropertIdToEnum(change.ChangeId, target);
				NumericWriteUint(code);
				ValueWrite(code, change.Data);
			}
		}

		/// <summary>
		/// プロパティ番号の型に従って値を書き込みます。
		/// </summary>
		private void ValueWrite(int code, object data)
		{
			switch (convert.GetPropertyIdType(code))
			{
				case ConvertPropertyId.CHANGE_TYPE_SHORT:
					NumericWriteShort(Convert.ToInt32(data));
					break;
				case ConvertPropertyId.CHANGE_TYPE_LONG:
					// Colours, flags and 32-bit values share this type; IsColor tells colours apart.
					if (convert.IsColor(code))
					{
						ColorWrite((Color)data);
					}
					else
					{
						NumericWriteUint(Convert.ToInt32(data));
					}
					break;
				case ConvertPropertyId.CHANGE_TYPE_INT:
					NumericWriteUint(Convert.ToInt32(data));
					break;
				case ConvertPropertyId.CHANGE_TYPE_STR:
					StringWrite(Convert.ToString(data));
					break;
				case ConvertPropertyId.CHANGE_TYPE_IMAGE:
					// The image file itself goes into the document, so it opens without the file.
					string fileName = Convert.ToString(data);
					// A missing image file is written as its name with zero bytes, which the
					// reader returns as the bare name.
					byte[] image = File.Exists(fileName) ? File.ReadAllBytes(fileName) : new byte[0];
					StringWrite(fileName);
					NumericWriteUint(image.Length);
					writer.Write(image);
					break;
				case ConvertPropertyId.CHANGE_TYPE_STRINGLIST:
				case ConvertPropertyId.CHANGE_TYPE_STRINGLIST_2:
					ArrayList strings = (ArrayList)data;
					NumericWriteUint(strings.Count);
					foreach (object value in strings)
					{
						StringWrite(Convert.ToString(value));
					}
					break;
				case ConvertPropertyId.CHANGE_TYPE_POLYPOINT:
					// A single point is written without a count, matching ReadUpdate.ValueRead.
					PointsWrite(new Point[] { (Point)data }, false);
					break;
				case ConvertPropertyId.CHANGE_TYPE_BYTEARRAY:
					// A null byte array is written as an empty one.
					byte[] bytes = (data as byte[]) ?? new byte[0];
					NumericWriteUint(bytes.Length);
					writer.Write(bytes);
					break;
				case ConvertPropertyId.CHANGE_TYPE_POINTLIST:
					PointsWrite((Point[])data, true);
					break;
			}
		}

		/// <summary>
		/// 座標を書き込みます。
		/// </summary>
		private void PointsWrite(Point[] points, bool withCount)
		{
			if (withCount)
			{
				NumericWriteUint(points.Length);
			}
			foreach (Point point in points)
			{
				NumericWriteUint(point.X);
				NumericWriteUint(point.Y);
			}
		}
	}
}
