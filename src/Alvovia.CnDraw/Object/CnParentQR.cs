/*
 * A QR field that acts as the parent of a split QR code. It keeps the names of child QR fields in
 * the ChildList of its CxQR and records each add or remove through ChangeProperty. Changes that
 * belong to a child, such as its parent name, are recorded by pointing this.cxObject at the
 * child's object for one ChangeProperty call and then restoring it. Each public method first sets
 * Logger.outLogFlg to false so its own ChildCount and ChildName calls stay silent. Failures go
 * through ChildThorow, which maps a private error code to a CnException and hands it to
 * CoReports.WriteLogMethod.
 */
using System;
using System.Collections;

using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Log;
using Alvovia.CnDraw.ExceptionInfo;

using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;

using Alvovia.CxCommon.Fed.Object;


namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// 親QRフィールド
    /// </summary>
    public class CnParentQR : CnQRField
	{
        /// <summary>
        /// AddChild refuses a new child once ChildCount reaches QR_DIVIDE_MAX - 1, so at most 15
        /// children are listed; the negative error codes below only select the message in
        /// ChildThorow.
        /// </summary>
        private const int QR_DIVIDE_MAX = 16;		// 最大親数

		//exceptionエラー値
		private const int ERROR_EXISTS_CHILD = -1;		//すで存在するためエラー
		private const int ERROR_DIVIDE_OVER	= -2;		//親数が多すぎ
		private const int ERROR_ADDCHILD = -3;			//問題発生
		private const int ERROR_OTHER_CHILD	= -4;		//別のQRと設定済み
		private const int ERROR_NOT_EXISTS_CHILD = -5;	//存在しないためエラー
		private const int ERROR_REMOVECHILD = -6;		//子削除失敗

        //internal コンストラクタ
        internal CnParentQR()
            : base()
        {
        }

        #region public objectProperty
        //--------------------------------------
        //分割方法設定
        //--------------------------------------
        public ConQRDataDivide DataDivide
        {
            get
            {
                return EnumConv.QRDataDivideToEnum((EmDataDivide)this.GetProperty(EmPropertyId.QrcodeDataDivide));
            }
            set 
            {
                // The public enum is converted to the internal one before validation; frame 1 in
                // WriteLogProperty names this setter.
                if (!CnQRField.checkParameter.CheckDataDivide(EnumConv.EnumToQRDataDivide(value)))
                {
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdDataDivide"));
                }
                ChangeProperty(EmPropertyId.QrcodeDataDivide, (int)EnumConv.EnumToQRDataDivide(value), value);
            }   
        }
        #endregion

		#region public objectMethod
        //--------------------------------------
        //子の登録数を取得
        //--------------------------------------
        public long ChildCount 
        {
            get
            {
			    long info;
			    // The count is logged only while outLogFlg is true, so the many reads inside
			    // AddChild and RemoveChild produce no log lines.
			    info = ((CxQR)this.cxObject).ChildList.Count;
			    CoReports.WriteLogProperty(1, info, null);
			    return info;
            }
            
        }
		//--------------------------------------
		//登録されている子を取得
		//--------------------------------------
		public CnQRField Child(int index)
		{	
            // ChildName checks the index against ChildCount, and the name it returns then keys the
            // layer's CnObjects table.
            string info = ChildName(index);
			
			CoReports.WriteLogMethod(1,info,null);

            return (CnQRField)cnLayer.CnObjects[info];
		}

        //--------------------------------------
        //子を追加
        //--------------------------------------
        public void AddChild(string name)
		{
			CoReports.NullCheck(name);

            CoReports.Logger.outLogFlg = false;
            // The child's underlying object is looked up before any rule is checked; its type,
            // parent name and split flag feed the checks below.
            CxQR cxQR = (CxQR)(cnLayer.CnObjects[name].cxObject);

			//分割QRで無い場合、エラー
            if (((CxQR)this.cxObject).Divide == false)
            {
                CoReports.WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.InvalIdMethods"));
            }

			//含まれているチェック
			for(int i=0;i < ChildCount;i++) 
			{
				if(ChildName(i) == name) 
				{
					// The break ends the scan after the first match if ChildThorow returns instead
					// of throwing.
					ChildThorow(ERROR_EXISTS_CHILD,name);
					break;
				}
			}
			//最大子診数の確認
			if(ChildCount >= (QR_DIVIDE_MAX-1)) 
			{
				ChildThorow(ERROR_DIVIDE_OVER,name);
			}
			//QR子かどうか判定、違う場合エラー
            if (cxQR.ObjectType != EmObjectType.QR)
            {
                ChildThorow(ERROR_ADDCHILD, name);
            }

			//すでに親がいた場合エラー
            if (cxQR.ParentQR != "")
            {
                ChildThorow(ERROR_OTHER_CHILD, name);
            }

			//方法が分割QRだった場合、エラー（孫はボツ）
            if (cxQR.Divide)
			{
				ChildThorow(ERROR_ADDCHILD,name);
			}

			//自分が親の場合、エラー
            if ( Name == name )
            {
                ChildThorow(ERROR_ADDCHILD, name);
            }


			//変更情報に登録
            CxObject cxSaveObject = this.cxObject;
			// The parent's change is recorded first. Then this.cxObject is pointed at the child so
			// that ChangeProperty writes the child's ParentQR, and it is restored before the
			// ChildList snapshot is saved. The snapshot is a new ArrayList, so the recorded value
			// is separate from the live list.
			try 
			{
				//親データ登録
                ChangeProperty(EmPropertyId.QrcodeChildName, name);

				//親データ登録
                CxLayer cxLayer = this.cxObject.Layer;
                this.cxObject = cxLayer.ObjectList[name];

				//子に親名を登録
                ChangeProperty(EmPropertyId.QrcodeParentQR, cxSaveObject.Name);

                this.cxObject = cxSaveObject;

				//子情報を保存
                ArrayList arrayChild = new ArrayList(((CxQR)this.cxObject).ChildList);
				//子配列情報を保存
                ChangeProperty(EmPropertyId.QrcodeChildList, arrayChild);
                CoReports.WriteLogMethod(1, name, null);

			}
			catch 
			{
                // On any failure the original object is restored and the name is taken out of the
                // parent's ChildList, so a partly applied add does not leave the child listed.
                this.cxObject = cxSaveObject;
                ((CxQR)this.cxObject).ChildList.Remove(name);
				ChildThorow(ERROR_ADDCHILD,name);
			}				
		}

        //--------------------------------------
        //子を追加
        //--------------------------------------
		public void AddChild(CnQRField child)
		{
			CoReports.NullCheck(child);
			// child.Name is read only after NullCheck, and the string overload repeats every
			// check.
			AddChild(child.Name);
		}

        //--------------------------------------
        //子を削除
        //--------------------------------------
        public void RemoveChild(string name)
        {
            CoReports.NullCheck(name);
        
            CoReports.Logger.outLogFlg = false;

            if (((CxQR)this.cxObject).Divide == false)
            {
                CoReports.WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.InvalIdMethods"));
            }
			//含まれているかどうかチェック
			if(ChildCount == 0) 
			{
				// An empty list fails here at once, because the loop below would run zero times
				// and never reach its not-found test.
				ChildThorow(ERROR_NOT_EXISTS_CHILD,name);
			}
			// The not-found error fires on the last index without a match: for children A, B and
			// name C, i = 0 misses, then i = 1 misses and equals ChildCount - 1.
			for(int i=0;i < ChildCount;i++) 
			{
				if(ChildName(i) == name) 
				{
					break;
				}
				//含まれていないし、最後の親だった
				if(i == ChildCount - 1) 
				{
					ChildThorow(ERROR_NOT_EXISTS_CHILD,name);
				}
			}
			//正常に削除できるかどうか確認
            CxObject cxSaveObject = this.cxObject;
			try 
			{
				//親データ登録
                CxLayer cxLayer;

                cxLayer = this.cxObject.Layer;

                // As in AddChild, the child's ParentQR is cleared by retargeting this.cxObject,
                // which is restored before the parent's list is touched.
                this.cxObject = cxLayer.ObjectList[name];

				//子の親名を消去
                ChangeProperty(EmPropertyId.QrcodeParentQR, "");

                this.cxObject = cxSaveObject;

                // The name is removed from a copy, and the copy is recorded as the new ChildList.
                ArrayList arrayChild = new ArrayList(((CxQR)this.cxObject).ChildList);
                arrayChild.Remove(name);
				
				//子配列情報を保存
                ChangeProperty(EmPropertyId.QrcodeChildList, arrayChild);
                CoReports.WriteLogMethod(1, name, null);

				
			}
			catch 
			{
                // Restoring cxObject makes this field point at its own object again before the
                // failure is reported.
                this.cxObject = cxSaveObject;
				ChildThorow(ERROR_REMOVECHILD,name);
			}		
			
        }

        //--------------------------------------
        //子を削除
        //--------------------------------------
        public void RemoveChild(CnQRField child)
        {
            CoReports.NullCheck(child);
			RemoveChild(child.Name);
        }

        //--------------------------------------
        //子を全削除
        //--------------------------------------
        public void RemoveAllChild()
        {
            CoReports.Logger.outLogFlg = false;
		
			//親データ登録
            CxObject CxSaveObject = this.cxObject;
            CxLayer CxLayer = this.cxObject.Layer;

            // Each child has its PARENT_NAME cleared by temporarily retargeting this.cxObject. The
            // original is restored after the loop, also when a change fails.
            try
            {
                foreach (string childName in ((CxQR)this.cxObject).ChildList)
                {

                    this.cxObject = CxLayer.ObjectList[childName];

					//子の親名を消去
                    ChangeProperty(EmPropertyId.QrcodeParentQR, "");

                }
            }
            finally
            {
                this.cxObject = CxSaveObject;
            }
		
			//子配列情報を保存
            ChangeProperty(EmPropertyId.QrcodeChildList, new ArrayList());
            CoReports.WriteLogMethod(1, "", null);
        }

        //--------------------------------------
        //子データ取得
        //--------------------------------------
        private string ChildName(int index)
        {
            // Only the upper bound is tested: with 3 children, index 3 fails because 2 < 3. A
            // negative index is not tested here.
            CoReports.Logger.outLogFlg = false;

			//配列より取得数が大きかったら
			if(ChildCount -1 < index)
            {
                // Frame 2 reports the method that called ChildName, not ChildName itself.
                CoReports.WriteLogMethod(2, index, new CnException("Alvovia.CnDraw.Error.Index"));
			}

            string name = (string)((CxQR)this.cxObject).ChildList[index];

			return(name);	
		}



        //--------------------------------------
        //例外設定
        //--------------------------------------
        private void ChildThorow(int ret,string name) 
		{
            CnException ee = null;

			// Each code maps to one message key. An unknown code leaves ee null, and the call is
			// then logged with no exception.
			switch(ret) 
			{
				case ERROR_EXISTS_CHILD:
					ee = new CnException("Alvovia.CnDraw.Error.InvalIdExistsChild");
					break;
                case ERROR_DIVIDE_OVER:
                    ee = new CnException("Alvovia.CnDraw.Error.InvalIdQRDivideOver");
					break;
                case ERROR_OTHER_CHILD:
                    ee = new CnException("Alvovia.CnDraw.Error.InvalIdQROtherChild");
					break;
				case ERROR_NOT_EXISTS_CHILD:
                    ee = new CnException("Alvovia.CnDraw.Error.InvalIdNotExistsChild");
					break;
				case ERROR_ADDCHILD:
                    ee = new CnException("Alvovia.CnDraw.Error.InvalIdQRAddChild");
					break;
				case ERROR_REMOVECHILD:
                    ee = new CnException("Alvovia.CnDraw.Error.InvalIdQRRemoveChild");
					break;
			}		

            // Frame 2 skips ChildThorow, so the report names AddChild or RemoveChild.
            CoReports.WriteLogMethod(2, "", ee);
		}
		#endregion
	}
}
