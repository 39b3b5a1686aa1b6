namespace Alvovia.CnDraw
{

	using System;

	using Alvovia.CxCommon.Fed;

	using Alvovia.CxCommon.Change;

	using Alvovia.CxCommon.Fed.Object;

	using Alvovia.CxCommon.Util;

    using Alvovia.CnDraw.Constants;

    using Alvovia.CnDraw.ExceptionInfo;

	//****************************************************************
	// <summary>プロパティを操作するとき必要な基本的な機能をまとめたクラスを定義します。</summary>
	// <remarks>
	// プロパティの値を取得し、変更する機能を実装します。
	// コントロールはサーバーのプロパティ操作の関数を呼び出します。
	// その際に、サーバー側でプロパティが成功したかを検査します。
	// その他にプロパティの値の単位の変換を行います。
	//</remarks>
	//****************************************************************
	internal class PropertyControl
	{
		// プロパティの最大値
		internal const long MAX_BASE_TWIPS = 1700787401L;

		//****************************************************************
		// <summary>プロパティを操作するとき必要な基本的な機能をまとめたクラスのコンストラクタを定義します。</summary>
		//****************************************************************
		internal PropertyControl()
		{
		}

		//****************************************************************
		// <summary>指定したオブジェクトのプロパティ値を取得します。</summary>
		// <param name="obj">プロパティ値を取得したいオブジェクト.</param>
		// <param name="changeId">取得するプロパティID</param>
		// <remarks>
		// 指定したオブジェクトのプロパティが成功したかを検査し、プロパティ値を取得します。
		//</remarks>
		//****************************************************************
		internal static object GetProperty(CxBaseClass obj, EmPropertyId changeId)
		{
			// A null object returns null; the unit-converting overload then casts that null to
			// long, which fails.
			if (obj == null)
			{
				return null;
			}

			// A failed read is logged at level 3, and whatever value is in getValue is still
			// returned.
			object getValue = new object();
			//プロパティ値を取得
			if (!(obj.GetProperty(changeId, ref getValue)))
			{
				//エラー
				CoReports.WriteLogMethod(3, "", new CnException("Alvovia.CnDraw.Error.InvalIdProperty"));
			}

			return getValue;
		}

		//****************************************************************
		// <summary>指定したオブジェクトのプロパティ値をユーザーの指定した単位でします。</summary>
		// <param name="obj">プロパティ値を取得したいオブジェクト</param>
		// <param name="changeId">取得したいプロパティＩＤ</param>
		// <param name="drawUnit">ユーザの指定した単位</param>
		// <param name="emUnit">指定したオブジェクトの単位</param>
		// <remarks>
		// プロパティ値を取得した後、ユーザーの指定した単位に値を変換し返します.
		//</remarks>
		//****************************************************************
		internal static object GetProperty(CxBaseClass obj, EmPropertyId changeId,
			ConUnit drawUnit, EmUnit emUnit)
		{
			long getValue = (long)GetProperty(obj, changeId);

			return ConvUnitForGetProperty(getValue, drawUnit, emUnit);
		}

		//****************************************************************
		// <summary>指定したオジエクトのプロパティを変更します。</summary>
		// <param name="obj">プロパティを変更したいオブジェクト</param>
		// <param name="changeId">変更したいプロパティＩＤ</param>
		// <param name="data">指定したプロパティＩＤに変更する値</param>
		// <param name="upDateList">変更するデータ保持クラスのArrayList</param>
		// <remarks>
		// 指定したオブジェクトのプロパティが成功したかどうか検査し、失敗していたならば例外を創出します。
		// 成功した場合は指定したオブジェクトのプロパティＩＤを指定した値に変更し、変更するデータ保持クラスの
		// ArratListに指定したオブジェクトのＩＤを設定します。
		//</remarks>
		//****************************************************************
		internal static void ChangeProperty(CxBaseClass obj, EmPropertyId changeId
			, object data, System.Collections.ArrayList upDateList = null)
		{
			if (obj == null)
			{
				return;
			}

			long id = (long)obj.ObjectID;
			ChangeList list = null;
			PropChange pc = null;

			if (upDateList != null)
			{
				// A PropChange is only built when changes are being recorded; with no update list,
				// the ChangeList passed by reference stays null.
				pc = new PropChange();
				list = pc.ChangeList;
				pc.Id = id;
			}

			//ログキー格納用
			string key = string.Empty;

			//ここから、イメージ名の変更時のログキーの一意な値
			if (changeId == EmPropertyId.ListReleaseMergeCell)
			{
				// For ListReleaseMergeCell, the data must be a "column:row" string; without a colon,
				// or with non-numeric parts, Substring or Convert throws.
				string strKey = data as string;
				int skey = strKey.IndexOf(":");

				//アドレスを分割する
				short k = Convert.ToInt16(strKey.Substring(0, skey));
				short i = Convert.ToInt16(strKey.Substring(skey + 1));

				CxData ss = (obj as CxList).GetCellData(k, i);
				// The key joins the merge cell's column, row, merge column and merge row, for
				// example "2:3:1:1", and is later compared with the data of a pending ListMergeCell
				// entry.
				key = ss.MergeObj.Column + ":" + ss.MergeObj.Row +
					":" + ss.MergeObj.MergeColumn + ":" + ss.MergeObj.MergeRow;
			}

			//プロパティの変更
			if (!(obj.ChangeProperty(ref list, changeId, data)))
			{
				//エラー
				CoReports.WriteLogMethod(3, "", new CnException("Alvovia.CnDraw.Error.InvalIdProperty"));
			}
			if (upDateList != null)
			{
				bool ins = true;
				// If changes for this object are already pending, they are merged into that entry;
				// otherwise pc is added as a new entry below.
				PropChange objPC = ((RenewalDataList)upDateList).Find(pc.Id);
				if (objPC != null)
				{
					ins = false;
					for (int i = 0; i < pc.ChangeList.Count; i++)
					{
						ChangeData wk = pc.ChangeList[i];

						// ListMergeCell entries are always appended and never replace an earlier one,
						// so several merges can be queued.
						if (wk.ChangeId == EmPropertyId.ListMergeCell)
						{
							objPC.ChangeList.Add(wk);
						}
						else if (wk.ChangeId == EmPropertyId.ListReleaseMergeCell)
						{
							bool addAdd = false;
							foreach (ChangeData pending in objPC.ChangeList)
							{
								// A release whose key matches a pending ListMergeCell entry cancels
								// it: the merge entry is removed and the release is not
								// recorded.
								if (pending.ChangeId == EmPropertyId.ListMergeCell && pending.Data.Equals(key))
								{
									objPC.ChangeList.Remove(pending);
									addAdd = true;
									break;
								}
							}
							if (!addAdd)
							{
								objPC.ChangeList.Add(wk);
							}
						}
						else
						{
							//プロパティＩＤが同じものが見つかれば削除して一番したにPropChange
							//クラスを加える

							//一致フラグ
							bool bFind = false;

							// For any other property, an existing entry with the same ID is
							// overwritten in place, so each ID appears at most once per object.
							for (int j = 0; j < objPC.ChangeList.Count; j++)
							{
								ChangeData chg = objPC.ChangeList[j];

								//プロパティＩＤが一致
								if (chg.ChangeId == wk.ChangeId)
								{
									//一致した
									bFind = true;

									//変更データの置き換え
									chg.Data = wk.Data;
									chg.Length = wk.Length;
									chg.ChangeId = wk.ChangeId;

									//最新のデータで正しいため一番下にもってくる
									if (objPC.ChangeList.Count > 0)
									{
										((RenewalDataList)upDateList).MoveBottom(objPC);
									}
									else
									{
										upDateList.Remove(objPC);
									}
									break;
								}
							}
							//不一致はそのまま一番したに格納
							if (!bFind)
							{
								objPC.ChangeList.Add(wk);
							}
						}
					}
				}
				// A new entry is added only when no entry for this ID was found and the change
				// produced at least one item.
				if (ins && pc.ChangeList.Count > 0)
				{
					upDateList.Add(pc);
				}
			}
		}

		//****************************************************************
		// <summary>指定したオジエクトのプロパティを変更します。</summary>
		// <param name="obj">プロパティを変更したいオブジェクト</param>
		// <param name="changeId">変更したいプロパティＩＤ</param>
		// <param name="data">指定したプロパティＩＤに変更する値</param>
		// <param name="upDateList">変更するデータ保持クラスのArrayList</param>
		// <param name="drawUnit">ユーザの指定した単位</param>
		// <param name="emUnit">指定したオブジェクトの単位</param>
		// <remarks>
		// プロパティを変更する値を変更したい値／ユーザの指定した単位×指定したオブジェクトの単位に変換し、
		// PropertyControlの持つChangeValueファンクションに値を渡す。
		//</remarks>
		//****************************************************************
		internal static void ChangeProperty(CxBaseClass obj, EmPropertyId changeId
			, object data, System.Collections.ArrayList upDateList, ConUnit drawUnit, EmUnit emUnit)
		{
			// 値を変換してから変更する
			data = ConvUnitForChangeProperty((long)data, drawUnit, emUnit);

			// 変更処理を行う
			ChangeProperty(obj, changeId, data, upDateList);
		}

		//****************************************************************
		// <summary>ArrayList内にある指定したＩＤのデータを削除・置き換えます。</summary>
		// <param name="id">ＩＤ</param>
		// <param name="upDateList">データ保持クラスのArrayList</param>
		// <remarks>
		// 変更されたデータの属性ＩＤの順番を保持したクラスをデータ保持クラスのArrayListから削除します。
		// 削除した場合は、属性ＩＤを保持したクラスをデータ保持クラスのArrayListから削除します。
		//</remarks>
		//****************************************************************
		internal static void DeleteChangeData(long id,
			System.Collections.ArrayList upDateList)
		{
			// With no replacement given, all pending changes for the ID are dropped and its entry
			// is removed.
			DeleteChangeData(id, upDateList, null);
		}

		//****************************************************************
		// <summary>ArrayList内にある指定したＩＤのデータを削除・置き換えます。</summary>
		// <param name="id">ＩＤ</param>
		// <param name="upDateList">データ保持クラスのArrayList</param>
		// <param name="newPropChange">追加オブジェクト保持クラス</param>
		// <remarks>
		// 変更されたデータの属性ＩＤの順番を保持したクラスをデータ保持クラスのArrayListから削除します。
		// 削除した場合は、属性ＩＤを保持したクラスをデータ保持クラスのArrayListから削除します。
		// newPropChangeが指定された場合は、新たにnewPropChangeクラスのChangeList配列を格納します。
		//</remarks>
		//****************************************************************
		internal static void DeleteChangeData(long id,
			System.Collections.ArrayList upDateList, PropChange newPropChange)
		{
			PropChange data = ((RenewalDataList)upDateList).Find(id);

			if (data != null)
			{
				//元の情報があれば置き換える
				data.ChangeList.Clear();

				// With a replacement given, the existing entry keeps its place in the list and
				// only its ChangeList contents are replaced.
				if (newPropChange == null)
				{
					((RenewalDataList)upDateList).Remove(data);
				}
				else
				{
					//リストのコピーを行う
					foreach (ChangeData value in newPropChange.ChangeList)
					{
						data.ChangeList.Add(value);
					}
				}

				//変更の個数が０になったらリストから破棄
				if (data.ChangeList.Count == 0)
					upDateList.Remove(data);
			}
		}

		//****************************************************************
		// <summary>変更したプロパティＩＤの値を削除します。</summary>
		// <param name="id">ＩＤ</param>
		// <param name="changeId">変更したいプロパティＩＤ</param>
		// <param name="upDateList">データ保持クラスのArrayList</param>
		// <remarks>
		// 変更したプロパティＩＤを引数のプロパティＩＤ、ＩＤの値と
		// 同じ場合変更したプロパティＩＤのデータを取り除きます。
		// 変更されたデータの属性ＩＤの順番を保持したクラスをデータ保持クラスのArrayListから取り除きます。
		// 取り除いたときにＩＤの属性ＩＤの配列が空ならば、データ保持クラスのＩＤをArrayListから取り除きます。
		//</remarks>
		//****************************************************************
		internal static void DeleteChangeIdData(long id, EmPropertyId changeId,
			System.Collections.ArrayList upDateList)
		{
			PropChange data = ((RenewalDataList)upDateList).Find(id);

			if (data != null)
			{
				//一致したら消去して抜ける
				foreach (ChangeData value in data.ChangeList)
				{
					if (value.ChangeId == changeId)
					{
						// Only the first matching change is removed, and the loop stops at once,
						// which also prevents changing the list while it is being enumerated.
						data.ChangeList.Remove(value);
						break;
					}
				}

				//変更の個数が０になったらリストから破棄
				if (data.ChangeList.Count == 0)
					upDateList.Remove(data);
			}
		}

        //****************************************************************
        // <summary>指定したＩＤのデータから指定した属性ＩＤと一致する属性ＩＤを削除します。</summary>
        // <param name="id">ＩＤ</param>
        // <param name="changeId">属性ＩＤ</param>
        // <param name="upDateList">データ保持クラスのArrayList</param>
        //****************************************************************
        internal static void DeleteChangeIdDatas(long id, EmPropertyId changeId,
            System.Collections.ArrayList upDateList)
        {
            PropChange data = ((RenewalDataList)upDateList).Find(id);

            if (data != null)
            {
                //一致する属性を削除
                foreach (ChangeData value in data.ChangeList)
                {
                    if (value.ChangeId == changeId)
                    {
                        // Unlike DeleteChangeIdData, the loop keeps going after a Remove, so every
                        // matching entry is meant to be removed.
                        data.ChangeList.Remove(value);
                    }
                }

                //変更の個数が０になったらリストから破棄
                if (data.ChangeList.Count == 0)
                    upDateList.Remove(data);
            }
        }

        //****************************************************************
        // <summary>指定したＩＤの移動に関する変更データを取得します。</summary>
        // <param name="id">ＩＤ</param>
        // <param name="upDateList">変更するデータ保持クラスのArrayList</param>
        // <remarks>
        // 位置に関するプロパティＩＤの変更データを集めて返します。
        // 該当するデータがない場合はnullを返します。
        //</remarks>
        //****************************************************************
        internal static PropChange GetMoveChangeData(long id,
			System.Collections.ArrayList upDateList)
		{
			PropChange retPropChange = null;

			PropChange pc = ((RenewalDataList)upDateList).Find(id);

			if (pc != null)
			{
				//検索してあったら返す
				foreach (ChangeData value in pc.ChangeList)
				{
					//移動した時点でのデータ取得
					switch (value.ChangeId)
					{
						// Only the moves of a layer or object to the front or to the back of the
						// display order are collected.
						case EmPropertyId.LayerPositionTop:
						case EmPropertyId.LayerPositionBottom:
						case EmPropertyId.ObjectPositionTop:
						case EmPropertyId.ObjectPositionBottom:
							if (retPropChange == null)
							{
								retPropChange = new PropChange();
							}

							retPropChange.ChangeList.Add(value);
							break;
					}
				}
			}
			// Null is returned both when the ID has no pending changes and when none of them are
			// position changes.
			return retPropChange;
		}

		//****************************************************************
		// <summary>指定した値を指定した単位に変換してReturnします。</summary>
		// <param name="value">変換したい値</param>
		// <param name="drawUnit">ユーザーが指定した単位</param>
		// <param name="emUnit">変換前の単位</param>
		// <remarks>
		// 呼び出し先の変換ファンクションを呼び出し値を変更し、変更した値を返され値として返します。
		// 呼び出し先の変換ファンクションを呼び出す前にユーザーの指定した単位を列挙体の単位に変更します。
		//</remarks>
		//****************************************************************
		private static long ConvUnitForGetProperty(long value
			, ConUnit drawUnit, EmUnit emUnit)
		{
			//UnitからEmUnitに変換する
			EmUnit wk = EnumConv.EnumToUnit(drawUnit);

			//単位変換
			return CnDraw.unitConvert.GetUnitToUnit(wk, value, emUnit, true);
		}

		//****************************************************************
		// <summary>指定した値を指定した単位に変換してReturnします。</summary>
		// <param name="value">変換したい値</param>
		// <param name="drawUnit">ユーザーが指定した単位</param>
		// <param name="emUnit">変換前の単位</param>
		// <remarks>
		// 呼び出し先の変換ファンクションを呼び出し値を変更し、変更した値を返され値として返します。
		// 呼び出し先の変換ファンクションを呼び出す前にユーザーの指定した単位を列挙体の単位に変更します。
		//</remarks>
		//****************************************************************
		private static long ConvUnitForChangeProperty(long value
			, ConUnit drawUnit, EmUnit emUnit)
		{
			//UnitからEmUnitに変換する
			EmUnit wk = EnumConv.EnumToUnit(drawUnit);

			//単位変換
			return CnDraw.unitConvert.GetUnitToUnit(emUnit, value, wk, true);
		}

		//****************************************************************
		// <summary>指定した値を１Twip を指定した単位に変換してReturnします。</summary>
		// <param name="twips">変換したい値</param>
		// <param name="drawUnit">ユーザーが指定した単位</param>
		// <remarks>
		// 呼び出し先の変換ファンクションを呼び出し値を変更し、変更した値を返され値として返します。
		// 呼び出し先の変換ファンクションを呼び出す前にユーザーの指定した単位を列挙体の単位に変更します。
		//</remarks>
		//****************************************************************
		internal static long ConvTwipsToUnit(long twips, ConUnit drawUnit)
		{
			//ConUnitから単位の列挙値に変換
			EmUnit emUnit = EnumConv.EnumToUnit(drawUnit);

			//単位変換
			return CnDraw.unitConvert.GetTwipsToUnit(twips, emUnit, true);
		}

		//****************************************************************
		// <summary>指定した値を指定した単位を１Twip に変換してReturnします。</summary>
		// <param name="unitValue">指定した値</param>
		// <param name="drawUnit">指定した単位</param>
		// <remarks>
		// 呼び出し先の変換ファンクションを呼び出し値を変更し、変更した値を返され値として返します。
		// 呼び出し先の変換ファンクションを呼び出す前にユーザーの指定した単位を列挙体の単位に変更します。
		//</remarks>
		//****************************************************************
		internal static long ConvUnitToTwips(long unitValue, ConUnit drawUnit)
		{
			//ConUnitから単位の列挙に変換
			EmUnit emUnit = EnumConv.EnumToUnit(drawUnit);

			//単位変換
			return CnDraw.unitConvert.GetUnitToTwips((double)unitValue, emUnit, true);
		}

		//****************************************************************
		// <summary>指定した値をポイントに変換してReturnします。</summary>
		// <param name="unitValue">指定した値</param>
		// <param name="drawUnit">指定した単位</param>
		// <remarks>
		// 指定した値を指定した単位に１００分の１ポイント倍にして返します。
		//</remarks>
		//****************************************************************
		internal static long ConvUnitToPoint100(long unitValue, ConUnit drawUnit)
		{
			//ConUnitから単位の列挙に変換
			EmUnit emUnit = EnumConv.EnumToUnit(drawUnit);

			//単位変換（１００分の１ポイント）
			return CnDraw.unitConvert.GetUnitToUnit(
				EmUnit.Point100, unitValue, emUnit);
		}
	}
}
