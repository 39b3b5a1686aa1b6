using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// 바코드 - PDF417(backup, 인터페이스에서는 코드 그대로)
	/// </summary>
	public class CxPdf417 : CxBar 
	{
		// 더미 데이터 입력 사용 여부
		private						bool dummyInput;
		
		// 더미 DATA Type
		private						EmDummyType						dummyDataType;
		
		// 더미 DATA 개수
		private						int								dummyLength;
		
		// 더미 Data의 크기 계산에 사용여부
		private						bool							dummyCalcSize;
		
		//
		// 2, 3 <- error correction level selector
		//
		private						int								reserved;

		//
		// 폼목
		// 0 : The user specifies width and height or relies on the system to specify both
		// 1 : The user specifies width and lets the system calculate height
		//
		private						bool							dimType;
		
		// 행 자동계산 여부
		private						bool							autoRows;
		
		// 행
		private						int								rows;				

		// 열 자동 계산여부
		private						bool							autoCols;		
		
		// 열
		private						int								cols;				
		
		//
		// Not used
		// The aspect ratio of the bar code will remain constant if this member is not zero.
		// If this element is zero, the new bar code will be scaled to fit the size of the 
		// destination for the bar code as best as possible given its size and the number 
		// of rows and columns requested by the user.
		// 1 <-저장
		//
		private						int								aspectMode;		

		// AspectWidth/AspectHeight
		private						int								aspectHeight;		
		
		// 위 참고
		private						int								aspectWidth;				

		// 0.01in unit
		private						int								elementWidth;		
		
		// 0.01in unit
		private						int								elementHeight;		
		
		// blot correction width
		private						int								blotCorrectWidth;	
		
		// blot correction height
		private						int								blotCorrectHeight;
		
		private						int								eccSelect;
		
		//
		// error correction level(0-9)
		// 레벨이 높아질 수록 저속어플을 위해 보정을 하는 간격이 늘어난다. 
		// 하지만 기본적으로 바코드 스켄이 안되기 때문에 높은 레벨을 사슬 된다.
		//
		private						int								eccLevel;			
		
		// 오류 허용 %
		private						int								eccPercent;											
		
		// 0 : normal, 1 : 180 degree, 2: flip vertically, 3: flip horizontally
		private						int								flip;							
		
		// true: white bars on black background
		private						bool							invert;				

		//
		//  Not used
		// truncate bar height
		//
		private						bool							truncate;			

		// ratio width
		private						int								barcodeRatioWidth;	
		
		// ratio height
		private						int								barcodeRatioHeight;			
		
		// 매크로 바코드
		private						string							parentMPdf;							

		private						ArrayList						childList;					


		/// <summary>
		/// Constructor of CxPdf417
		/// </summary>
		public CxPdf417() 
		{			
			// Defaults: dummy input on, ASCII, 300 characters, rows and columns calculated
			// automatically, no macro parent.
			objectType = EmObjectType.PDF417;
			dummyInput = true;
			dummyDataType = EmDummyType.Ascii;
			dummyLength = 300;
			dummyCalcSize = false;
			// Field comment gives 2 and 3 as the error correction level selector values; 0 is the
			// default here.
			reserved = 0;
			// false is mode 0: the user gives width and height or the system sets both.
			dimType = false;
			autoRows = true;
			autoCols = true;
			rows = 0;
			cols = 0;			
			aspectMode = 0;
			aspectHeight = 0;
			aspectWidth = 0;
			elementWidth = 0;
			elementHeight = 0;
			blotCorrectWidth = 0;
			blotCorrectHeight = 0;
			// Empty string rather than null, so readers can compare it without a null check.
			parentMPdf = string.Empty;
			// Child list is created here and is never replaced, as ChildList has no setter.
			childList = new ArrayList();
		}
		
		/// <summary>
		/// dummy input flag
		/// </summary>
		public bool DummyInput 
		{
			get { return dummyInput; }
			set { dummyInput = value; }
		}
		
		/// <summary>
		/// dummy data default type
		/// </summary>
		public EmDummyType DummyDataType
		{
			get { return dummyDataType; }
			set { dummyDataType = value; }
		}
		
		/// <summary>
		/// dummy data length
		/// </summary>
		public int DummyLength
		{
			get { return dummyLength; }
			set { dummyLength = value; }
		}
		
		/// <summary>
		/// dummy data changable
		/// </summary>
		public bool DummyCalcSize
		{
			get { return dummyCalcSize; }
			set { dummyCalcSize = value; }
		}
		
		/// <summary>
		/// reserved
		/// </summary>
		public int Reserved
		{
			get { return reserved; }
			set { reserved = value; }
		}
		
		/// <summary>
		/// Dimension type
		/// </summary>
		public bool DimType
		{
			get { return dimType; }
			set { dimType = value; }
		}
		
		/// <summary>
		/// Auto calculation row
		/// </summary>
		public bool AutoRows
		{
			get { return autoRows; }
			set { autoRows = value; }
		}
		
		/// <summary>
		/// Row count
		/// </summary>
		public int Rows																																				
		{
			get { return rows; }
			set { rows = value; }
		}
		
		/// <summary>
		/// Auto calculation col
		/// </summary>
		public bool AutoCols
		{
			get { return autoCols; }
			set { autoCols = value; }
		}
		
		/// <summary>
		/// Col count
		/// </summary>
		public int Cols		
		{
			get { return cols; }
			set { cols = value; }
		}
		
		/// <summary>
		/// not used
		/// </summary>
		public int AspectMode
		{
			get { return aspectMode; }
			set { aspectMode = value; }
		}
		
		/// public height
		public int AspectHeight
		{
			get { return aspectHeight; }
			set { aspectHeight = value; }
		}
		
		/// <summary>
		/// public width
		/// </summary>
		public int AspectWidth	
		{
			get { return aspectWidth; }
			set { aspectWidth = value; }
		}
		
		/// <summary>
		/// Width of element 
		/// </summary>
		public int ElementWidth																																			
		{
			get { return elementWidth; }
			set { elementWidth = value; }
		}
		
		/// <summary>
		/// height of element
		/// </summary>
		public int ElementHeight
		{
			get { return elementHeight; }
			set { elementHeight = value; }
		}
		
		/// <summary>
		/// blot width
		/// </summary>
		public int BlotCorrectWidth
		{
			get { return blotCorrectWidth; }
			set { blotCorrectWidth = value; }
		}
		
		/// <summary>
		/// blot height
		/// </summary>
		public int BlotCorrectHeight
		{
			get { return blotCorrectHeight; }
			set { blotCorrectHeight = value; }
		}
		
		/// <summary>
		/// not use, reservend
		/// </summary>
		public int EccSelect	
		{
			get { return eccSelect; }
			set { eccSelect = value; }
		}
		
		/// <summary>
		/// correct level
		/// </summary>
		public int EccLevel																															
		{
			get { return eccLevel; }
			set { eccLevel = value; }
		}
		
		/// <summary>
		/// correct ratio(%)
		/// </summary>
		public int EccPercent
		{
			get { return eccPercent; }
			set { eccPercent = value; }
		}
		
		/// <summary>
		/// flip type
		/// </summary>
		public int Flip																												
		{
			get { return flip; }
			set { flip = value; }
		}
		
		/// <summary>
		/// invert flag
		/// </summary>
		public bool Invert
		{
			get { return invert; }
			set { invert = value; }
		}
		
		/// <summary>
		/// not use, reserved
		/// </summary>
		public bool Truncate
		{
			get { return truncate; }
			set { truncate = value; }
		}
		
		/// <summary>
		/// width ratio
		/// </summary>
		public int BarcodeRatioWidth
		{
			get { return barcodeRatioWidth; }
			set { barcodeRatioWidth = value; }
		}
		
		/// <summary>
		/// height ratio
		/// </summary>
		public int BarcodeRatioHeight	
		{
			get { return barcodeRatioHeight; }
			set { barcodeRatioHeight = value; }
		}
		
		/// <summary>
		/// parent PDF
		/// </summary>
		public string ParentMPdf
		{
			get { return parentMPdf; }
			set { parentMPdf = value; }
		}
		
		/// <summary>
		/// child pdf list
		/// </summary>
		public ArrayList ChildList
		{
			get { return childList; }
		}

		/// <summary>
		/// object를 감싸고 있는 영역 리턴
		/// </summary>
		/// <returns>rectangle</returns>		
		public override System.Drawing.Rectangle GetRectangle() 
		{
			// Rectangle follows the current Direction, so width and height swap per that helper
			// rather than being used raw.
			return GetRectangleWithDirection(Direction, Width, Height);
		}		
		
		/// <summary>
		/// 데이터를 오브젝트에서 변경
		/// </summary>
		/// <param name="before">before data</param>
		/// <param name="propertyId">변경 프로퍼티</param>
		/// <param name="data">변경할 데이터</param>
		/// <returns>성공유무</returns>				
		public override bool ChangeProperty(ref Change.ChangeList before, Change.EmPropertyId propertyId, object data)
		{
			//
			// change data
			//
			return base.ChangeProperty(ref before, propertyId, data);
		}

		/// <summary>
		/// 데이터를 오브젝트에서 변경
		/// </summary>
		/// <param name="propertyId">변경 프로퍼티</param>
		/// <param name="data">가져오기 리턴값</param>
		/// <returns>성공유무</returns>	
		public override bool GetProperty(Change.EmPropertyId propertyId, ref object data)
		{
			return base.GetProperty(propertyId, ref data);
		}

		/// <summary>
		/// 오브젝트 이미지 카피
		/// </summary>
		/// <param name="obj">복훈</param>
		public override void Copy(CxBaseClass obj) 
		{
			// Throws InvalidCastException when obj is not a CxPdf417 or subclass.
			CxPdf417 pdf417 = (CxPdf417) obj;
		
			this.dummyInput          = pdf417.DummyInput;
			this.dummyDataType       = pdf417.DummyDataType;
			this.dummyLength         = pdf417.DummyLength;
			this.dummyCalcSize       = pdf417.DummyCalcSize;
			this.reserved            = pdf417.Reserved;
			this.dimType			 = pdf417.DimType;
			this.autoRows            = pdf417.AutoRows;
			this.rows                = pdf417.Rows;
			this.autoCols            = pdf417.AutoCols;
			this.cols                = pdf417.Cols;
			this.aspectMode          = pdf417.AspectMode;
			this.aspectHeight        = pdf417.AspectHeight;
			this.aspectWidth         = pdf417.AspectWidth;
			this.elementWidth        = pdf417.ElementWidth;
			this.elementHeight       = pdf417.ElementHeight;
			this.blotCorrectWidth    = pdf417.BlotCorrectWidth;
			this.blotCorrectHeight   = pdf417.BlotCorrectHeight;
			this.eccSelect           = pdf417.EccSelect;
			this.eccLevel            = pdf417.EccLevel;
			this.eccPercent          = pdf417.EccPercent; 
			this.flip                = pdf417.Flip;
			this.invert              = pdf417.Invert;
			this.truncate            = pdf417.Truncate;
			this.barcodeRatioWidth   = pdf417.BarcodeRatioWidth;
			this.barcodeRatioHeight  = pdf417.BarcodeRatioHeight;
			this.parentMPdf			 = pdf417.ParentMPdf;
	
			// Clears first so that copying onto an existing object does not keep its old children.
			childList.Clear();
			// Copies the references only; the child objects themselves are shared with the source.
			for(int i=0; i<pdf417.childList.Count; i++)
				childList.Add(pdf417.childList[i]);

			// Base state is copied last, after the barcode fields.
			base.Copy(obj);
		}


		/// <summary>
		/// 오브젝트 이미지 클론
		/// </summary>
		/// <returns>재생성 오브젝트</returns>
		public override CxBaseClass Clone() 
		{
			// Built with the default constructor and then filled by Copy, so a subclass Clone must
			// override this.
			CxPdf417 pdf417 = new CxPdf417();

			pdf417.Copy(this);
			return pdf417;
		}		
	}
}
