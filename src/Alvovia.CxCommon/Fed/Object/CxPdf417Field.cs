using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// 바코드 - PDF417 필드
	/// </summary>
	public class CxPdf417Field : CxPdf417
	{
		/// <summary>
		/// 매크로 오브젝트 유무
		/// </summary>
		private							bool						macroPdf;


		/// <summary>
		/// Constructor of CxPdf417Field
		/// </summary>
		public CxPdf417Field()
		{
			// macroPdf stays false with this constructor.
			objectType = EmObjectType.PDF417Field;
		}

		/// <summary>
		/// Constructor of CxPdf417Field
		/// </summary>
		public CxPdf417Field(bool macro)
		{
			objectType = EmObjectType.PDF417Field;

			macroPdf = macro;
		}


		/// <summary>
		/// 매크로 오브젝트 유무를 판단
		/// </summary>
		public bool MacroPdf
		{
			// Read-only; set only by the constructor or Copy.
			get { return macroPdf; }
		}

			
		/// <summary>
		/// object 이미지 카피
		/// </summary>
		/// <param name="obj">복사 객체</param>	
		public override void Copy(CxBaseClass obj) 
		{
			// Source must be a CxPdf417Field, otherwise the cast throws.
			CxPdf417Field pdf417F = (CxPdf417Field) obj;
		
			macroPdf = pdf417F.MacroPdf ;

			base.Copy(obj);
		}


		/// <summary>
		/// object 이미지 클론
		/// </summary>
		/// <returns>재생성 오브젝트</returns>
		public override CxBaseClass Clone() 
		{
			// Copy overwrites macroPdf afterwards, so the parameterless constructor is enough.
			CxPdf417Field pdf417F = new CxPdf417Field();

			pdf417F.Copy(this);

			return pdf417F;
		}
	}
}
