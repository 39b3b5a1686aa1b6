/// =ヘッダクラス
/// 帳票全体の情報を持つクラスです
using System;

using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	/// Header data for a whole form: author and company text, creation and update stamps, revision
	/// count, editor version, line-break character set, colour mode, unit and product flags, with
	/// change and query hooks keyed by EmPropertyId.
	/// </summary>
	public class CxHeader : CxBaseClass
	{
		private string subTitle;
		private string creater;
		private string manager;
		private string company;
		private string contents;
		/// <summary>
		/// Stored as text rather than DateTime, so any format written through CreateTime or
		/// ChangeProperty is kept as given.
		/// </summary>
		private string createTime;
		private string updateTime;
		private long updateRevision;
		private string editorVersion;
		private string kinsoku;
		private EmColorMode colorMode;
		private EmUnit unit;
		private EmProductFlags productFlags;

		/// <summary>
		/// Starts a new header with empty text, revision 0, colour, millimetres and the Release
		/// flag, and stamps creation and update with the same moment.
		/// </summary>
		public CxHeader()
		{
			subTitle	= "";
			// If reading the OS user name throws, the exception is swallowed and creater stays
			// null instead of "", so readers of Creater must allow null.
			try
			{
				creater = System.Environment.UserName;
			}
			catch
			{}
			manager		= "";
			company		= "";
			contents	= "";
			// ToString uses the current culture, so the stored text differs between machines with
			// different regional settings.
			createTime	= DateTime.Now.ToString();
			// Reuses the string just built so both stamps match exactly, rather than calling
			// DateTime.Now twice.
			updateTime	= createTime;
			updateRevision = 0L;
			editorVersion = "";
			kinsoku = "";
			colorMode = EmColorMode.Color;
			unit = EmUnit.Mm;
			productFlags = EmProductFlags.Release;
		}

		public string SubTitle
		{
			get { return subTitle; }
			set { subTitle = value; }
		}

		public string Creater
		{
			get { return creater; }
			set { creater = value; }
		}

		public string Manager
		{
			get { return manager; }
			set { manager = value; }
		}

		public string Company
		{
			get { return company; }
			set { company = value; }
		}

		public string Contents
		{
			get { return contents; }
			set { contents = value; }
		}

		/// <summary>
		/// 作成日時を取得/設定する
		/// </summary>
		public string CreateTime
		{
			get { return createTime; }
			set { createTime = value; }
		}

		/// <summary>
		/// 更新日時を取得/設定する
		/// </summary>
		public string UpdateTime
		{
			get { return updateTime; }
			set { updateTime = value; }
		}

		// 更新リビジョンを取得/設定する
		public long UpdateRevision
		{
			get { return updateRevision; }
			set { updateRevision = value; }
		}

		// エディタバージョンを取得/設定する
		public string EditorVersion
		{
			get { return editorVersion; }
			set { editorVersion = value; }
		}

		// 禁則文字を取得/設定する
		public string Kinsoku
		{
			get { return kinsoku; }
			set { kinsoku = value; }
		}

		// 色設定を取得/設定する
		public EmColorMode ColorMode
		{
			get { return colorMode; }
			set { colorMode = value; }
		}

		// 単位を取得/設定する
		public EmUnit Unit
		{
			get { return unit; }
			set { unit = value; }
		}

		// 製品フラグを取得/設定する
		public EmProductFlags ProductFlags
		{
			get { return productFlags; }
			set { productFlags = value; }
		}

		/// <summary>
		/// Applies data to the field chosen by propertyId through ChangeData.ChangeSub, passing the
		/// field by ref and handing on the before list. Returns true for every id handled here; any
		/// other id goes to the base class, whose result is returned.
		/// </summary>
		public override bool ChangeProperty(ref ChangeList before,EmPropertyId propertyId,object data)
		{
			// Scratch int for the two enum cases, because ChangeSub gets the field by ref and an
			// enum field cannot be passed as a ref int.
			int get;

			switch(propertyId)
			{
			case EmPropertyId.FormSubTitle:			// 副題
				ChangeData.ChangeSub(ref before,propertyId,ref subTitle,data);
				break;

			case EmPropertyId.FormCreater:			// 作成者
				ChangeData.ChangeSub(ref before,propertyId,ref creater,data);
				break;

			case EmPropertyId.FormManager:			// 作成者の所属
				ChangeData.ChangeSub(ref before,propertyId,ref manager,data);
				break;

			case EmPropertyId.FormCompany:			// 会社名
				ChangeData.ChangeSub(ref before,propertyId,ref company,data);
				break;

			case EmPropertyId.FormContents:			// 注釈
				ChangeData.ChangeSub(ref before,propertyId,ref contents,data);
				break;

			case EmPropertyId.FormCreateTime:		// 作成日時
				ChangeData.ChangeSub(ref before,propertyId,ref createTime,data);
				break;

			case EmPropertyId.FormUpdateTime:		// 更新日時
				ChangeData.ChangeSub(ref before,propertyId,ref updateTime,data);
				break;

			case EmPropertyId.FormUpdateRevision:	// 更新回数
				ChangeData.ChangeSub(ref before,propertyId,ref updateRevision,data);
				break;

			case EmPropertyId.FormEditorVersion:	// エディタバージョン
				ChangeData.ChangeSub(ref before,propertyId,ref editorVersion,data);
				break;

			case EmPropertyId.FormKinsoku:			// 禁則文字
				ChangeData.ChangeSub(ref before,propertyId,ref kinsoku,data);
				break;

			case EmPropertyId.FormColorMode:		// 色設定
				// Copy the enum into the int, let ChangeSub update it, then cast back; skipping
				// the write-back on the next lines would lose the change.
				get = (int)colorMode;
				ChangeData.ChangeSub(ref before,propertyId,ref get,data);
				colorMode = (EmColorMode)get;
				break;

			case EmPropertyId.FormUnit:				// 単位
				get = (int)unit;
				ChangeData.ChangeSub(ref before,propertyId,ref get,data);
				unit = (EmUnit)get;
				break;

			// ProductFlags has no case here or in GetProperty, so its id reaches the base class.
			default:
				return base.ChangeProperty(ref before,propertyId,data);
			}

			return true;
		}

		/// <summary>
		/// Writes the field chosen by propertyId into data and returns true; other ids are answered
		/// by the base class.
		/// </summary>
		public override bool GetProperty(EmPropertyId propertyId,ref object data)
		{
			switch(propertyId)
			{
			case EmPropertyId.FormSubTitle:			// 副題
				data = subTitle;
				break;

			case EmPropertyId.FormCreater:			// 作成者
				data = creater;
				break;

			case EmPropertyId.FormManager:			// 作成者の所属
				data = manager;
				break;

			case EmPropertyId.FormCompany:			// 会社名
				data = company;
				break;

			case EmPropertyId.FormContents:			// 注釈
				data = contents;
				break;

			case EmPropertyId.FormCreateTime:		// 作成日時
				data = createTime;
				break;

			case EmPropertyId.FormUpdateTime:		// 更新日時
				data = updateTime;
				break;

			case EmPropertyId.FormUpdateRevision:	// 更新回数
				// Boxed as long, so callers must unbox to long, not int.
				data = updateRevision;
				break;

			case EmPropertyId.FormEditorVersion:	// エディタバージョン
				data = editorVersion;
				break;

			case EmPropertyId.FormKinsoku:			// 禁則文字
				data = kinsoku;
				break;

			case EmPropertyId.FormColorMode:		// 色設定
				// Gives the boxed enum itself, while ChangeProperty handles this id through an
				// int.
				data = colorMode;
				break;

			case EmPropertyId.FormUnit:				// 単位
				data = unit;
				break;

			default:
				return base.GetProperty(propertyId,ref data);
			}

			return true;
		}

		/// <summary>
		/// Overwrites every field declared in this class with the values from header; fields of the
		/// base class are not copied. A null header throws at the first read.
		/// </summary>
		public void Copy(CxHeader header)
		{
			subTitle	= header.subTitle;
			creater		= header.creater;
			manager		= header.manager;
			company		= header.company;
			contents	= header.contents;
			createTime	= header.createTime;
			updateTime	= header.updateTime;
			updateRevision = header.updateRevision;
			editorVersion = header.editorVersion;
			kinsoku = header.kinsoku;
			colorMode = header.colorMode;
			unit = header.unit;
			// Strings are shared by reference, which is harmless because strings are immutable;
			// the other fields are value types.
			productFlags = header.productFlags;
		}
	}
}
