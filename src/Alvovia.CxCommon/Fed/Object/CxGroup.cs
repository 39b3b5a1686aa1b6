using System;
using System.Drawing;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// 그룹 오브젝트의 기술
	/// </summary>
	public class CxGroup : CxObject
	{
		private	CxObjectList			objectList;


		/// <summary>
		/// Constructor of CxGroup
		/// </summary>
		public CxGroup()
		{
			objectType = EmObjectType.Group;

			// The list gets no layer here; the Layer setter supplies it later.
			objectList = new CxObjectList(null);
		}


		/// <summary>
		/// 오브젝트에 대해서 메모리 제거
		/// </summary>
		public override void Dispose()
		{
			//
			// 상속 받는 부분에 대해서 끝낸다. 
		    //
			base.Dispose();

			//
			// 오브젝트에 대해서 메모리 제거
			//
			objectList.Dispose();
		}


		/// <summary>
		/// 오브젝트
		/// </summary>
		public CxObjectList ObjectList 
		{
			get { return objectList; }
		}


		/// <summary>
		/// 오브젝트를 감싸고 있는 영역 리턴
		/// </summary>
		/// <returns>rectangle</returns>		
		public override Rectangle GetRectangle() 
		{
			// Rectangle.Empty is the marker for no member measured yet; an empty group keeps it.
			Rectangle baseRect = Rectangle.Empty;

			//
			// 오브젝트 리스트 만큼 변화를 줌
			//
			foreach (CxObject obj in objectList)
			{
				Rectangle testRect = obj.GetRectangle();

				// A member whose rectangle is all zeros also looks like the marker, so the next
				// member replaces the bounds rather than merging.
				if (baseRect == Rectangle.Empty)
				{
					baseRect = testRect;
				}
				else
				{
					// x
					if (baseRect.X > testRect.X)
					{
						baseRect.Width += baseRect.X - testRect.X;
						baseRect.X = testRect.X;
					}
					
					// y
					if (baseRect.Y > testRect.Y)
					{
						baseRect.Height += baseRect.Y - testRect.Y;
						baseRect.Y = testRect.Y;
					}

					// width
					if (baseRect.Right < testRect.Right)
						baseRect.Width += testRect.Right - baseRect.Right;

					// height
					if (baseRect.Bottom < testRect.Bottom)
						baseRect.Height += testRect.Bottom - baseRect.Bottom;

				}

			}

			// Side effect: the group's stored bounds are overwritten on every call.
			Height = baseRect.Height;
			Width = baseRect.Width;
			StartX = baseRect.X;
			StartY = baseRect.Y;

			return baseRect;
		}


		/// <summary>
		/// 오브젝트 백포인터 세팅
		/// </summary>
		public void SetBackPointer()
		{
			// Pushes the layer and group reference down; nested groups are handled recursively.
			foreach (CxObject obj in objectList)
			{
				obj.Layer = Layer;
				obj.Group = this;

				if (obj.ObjectType == EmObjectType.Group)
					(obj as CxGroup).SetBackPointer();
			}
		}
		

		/// <summary>
		/// 현재 오브젝트가 참조하는 레이터
		/// </summary>
		public override CxLayer Layer 
		{
			get { return base.Layer; }

			set 
			{ 
				// Base first, then the list and members, so they all take on the layer just set.
				base.Layer = value;
				
				//
				// 레이어 포인트 설정
				//
				objectList.Layer = value;

				//
				// 필드 object 안에 필드 포인트 설정
				//
				SetBackPointer();
			}
		}


		/// <summary>
		/// 오브젝트 이미지 카피
		/// </summary>
		/// <param name="obj">복사 객체</param>
		public override void Copy(CxBaseClass obj)
		{
			CxGroup		srcGroup	= (CxGroup) obj;

			// Members are copied before the base state.
			objectList.Copy(srcGroup.ObjectList);

			base.Copy(obj);
		}


		/// <summary>
		/// 오브젝트 이미지 클론
		/// </summary>
		/// <returns>재생성 오브젝트</returns>
		public override CxBaseClass Clone() 
		{
			CxGroup		group	= new CxGroup();

			group.Copy(this);

			return group;
		}
		
		/// <summary>
		/// 데이터를 오브젝트에서 변경
		/// </summary>
		/// <param name="before">before data</param>
		/// <param name="propertyId">변경 프로퍼티</param>
		/// <param name="data">변경할 데이터</param>
		/// <returns>성공유무</returns>		
		/// <remarks>
		/// 오브젝트 안에 있는 프로퍼티를 변경항다. 
		/// </remarks>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.ObjectStartX:
				{
					// Captures the old X so members can be moved by the same delta after the base
					// updates StartX.
					long orgStartX = StartX;
		
					base.ChangeProperty(ref before, propertyId, data);

					long offset = StartX - orgStartX;
					// Delta is cast to int; it must fit in int range.
					Point point = new Point((int) offset, 0);

					foreach (CxObject objex in objectList)
						objex.Offset(point);

					break;
				}

				case EmPropertyId.ObjectStartY:
				{
					long orgStartY = StartY;

					base.ChangeProperty(ref before, propertyId, data);

					long offset = StartY - orgStartY;
					Point point = new Point(0, (int) offset);

					foreach (CxObject objex in objectList)
						objex.Offset(point);

					break;
				}

				case EmPropertyId.ObjectWidth:
				case EmPropertyId.ObjectHeight:
					// Direct width or height changes are rejected; resizing goes through
					// SetRectangle.
					return false;

				default:
					return base.ChangeProperty(ref before, propertyId, data);
			}


			// Move cases report success whether the base call succeeded or not.
			return true;
		}

		/* 전체 타원 영역이 변했을 경우 각 객체들의 비율에 맞게 다시 계산
		 * 새로운 Rectangle : rectNew = 그룹전체의 새로운 Rectangle
		 * 기존 Rectangle : rectOrg = 그룹전체의 초기 Rectangle
		 * 1. 전체 배율 : ratio = (double)rectNew / rectOrg;
		 * 2. 개체의 x, 와 rectOrg 와의 거리 : dis = 개체의 x - rectOrg.x
		 * 3. 개체의 rectOrg 폭에 대한 전체 비율 : disRatio = dis / rectOrg.width
		 * 4. 개체의 새로운 거리 : disNew = rectNew.width * disRatio
		 * 5. 개체의 x 좌표는 rectNew.x + disNew		  				
		 * 
		 * x좌표 = 개체's x - rectOrg.x // rectOrg 와의 거리
		 * x좌표 = x좌표 / rectOrg.width // 넓이에 대한 전체 비율
		 * x좌표 = rectNew.width * x좌표 // 실제 어느 만큼의 넓이를 차지해야하는지
		 * xx좌표 = rectNew.x + x좌표
		 * */
		/// <summary>
		/// 영역 크기 재조정
		/// </summary>
		/// <param name="rect">rect</param>
		public override void SetRectangle(Rectangle rect)
		{
			//
			// 그룹 안의 각 객체에 대한 사이즈를 재조정한다.
			//
			this.SetChildObjRectSize(GetRectangle(), rect);
		}

		/// <summary>
		/// child의 Rectangle Size를 조정한다.
		/// </summary>
		/// <param name="rectOrg">기존 Rectangle</param>
		/// <param name="rectNew">New Rectangle</param>
		public void SetChildObjRectSize(Rectangle rectOrg, Rectangle rectNew)
		{
			// Original 대비 New Rectangle의 비율
			// 전체 배율
			double ratioW = rectOrg.Width == 0 ? 1.0 : (double) rectNew.Width / (double) rectOrg.Width;
			// A zero original width or height keeps member sizes on that axis and places members
			// at the new left or top edge.
			double ratioH = rectOrg.Height == 0 ? 1.0 : (double) rectNew.Height / (double) rectOrg.Height;

			Rectangle r, reOrg;
			double disRatioSP, disRatioSY;

			foreach (CxObject obj in objectList)
			{
				r = obj.GetRectangle();
				reOrg = r;
				// DisRatio SP,SY
				disRatioSP = rectOrg.Width == 0 ? 0.0 : (double) (r.Left - rectOrg.Left) / (double) rectOrg.Width; 
				disRatioSY = rectOrg.Height == 0 ? 0.0 : (double) (r.Top - rectOrg.Top) / (double) rectOrg.Height;

				// Maps that offset into the new bounds: 0.5 of a new width 200 starting at 10
				// gives X 110.
				reOrg.X = (int) (rectNew.Width * disRatioSP + rectNew.Left);
				reOrg.Y = (int) (rectNew.Height * disRatioSY + rectNew.Top);
	
				// 높이와 넓이 재설정
				reOrg.Width = (int) (r.Width * ratioW);
				reOrg.Height = (int) (r.Height * ratioH);
		
				obj.SetRectangle(reOrg);
			}
		}
	}
}
