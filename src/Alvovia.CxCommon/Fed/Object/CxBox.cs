/*
 * Models a rectangular graphic whose outline is four separately held edges (top, bottom, left and
 * right), kept in an array indexed by the BORDER_ constants. Whole-outline line properties are
 * written to all four edges and read back from a single edge. Per-edge property ids are routed to
 * that edge's own ChangeProperty or GetProperty. Any property id that is not about borders falls
 * through to the CxGraphic base. Copy fills the existing edge objects from another box before
 * copying base data, and Clone builds a fresh box and copies into it.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
    /// <summary>
    /// 图形对象
    /// </summary>
    public class CxBox:CxGraphic
    {
        /// <summary>
        /// These index the border array; GetBorder accepts only values from 0 (top) to 3 (right).
        /// </summary>
        public const int BORDER_TOP = 0;
        public const int BORDER_BOTTOM = 1;
        public const int BORDER_LEFT = 2;
        public const int BORDER_RIGHT = 3;

        /// <summary>
        /// There are always four slots. The constructor fills each with its own CxBorder, but the
        /// Border setter can make all slots refer to one shared object.
        /// </summary>
        private CxBorder[] border = new CxBorder[4];

        /// <summary>
        /// 构造函数
        /// </summary>
        public CxBox()
        {
            objectType = EmObjectType.Box;

            // A separate instance per edge lets each side be styled independently.
            for (int i = 0; i < 4; i++)
            {
                border[i] = new CxBorder();
            }
        }

        /// <summary>
        /// 边框(上)
        /// </summary>
        public CxBorder BorderTop
        {
            set
            {
                border[BORDER_TOP] = value;
            }
            get
            {
                return border[BORDER_TOP];
            }
        }

        /// <summary>
        /// 边框(下)
        /// </summary>
        public CxBorder BorderBottom
        {
            set
            {
                border[BORDER_BOTTOM] = value;
            }
            get
            {
                return border[BORDER_BOTTOM];
            }
        }

        /// <summary>
        /// 边框(左)
        /// </summary>
        public CxBorder BorderLeft
        {
            set
            {
                border[BORDER_LEFT] = value;
            }
            get
            {
                return border[BORDER_LEFT];
            }
        }

        /// <summary>
        /// 边框(右)
        /// </summary>
        public CxBorder BorderRight
        {
            set
            {
                border[BORDER_RIGHT] = value;
            }
            get
            {
                return border[BORDER_RIGHT];
            }
        }

        public CxBorder Border
        {
            set
            {
                // Stores the same reference in all four slots, so a later change through any one
                // edge property shows on every edge until a slot is replaced.
                for(int i=0;i<4;i++)
                {
                    border[i] = value;
                }
            }
            get
            {
                // Reads the left edge as representative of the whole outline.
                return border[BORDER_LEFT];
            }
        }

        public CxBorder GetBorder(int edge)
        {
            // Out-of-range edges give null instead of an index exception; for example,
            // GetBorder(4) returns null while GetBorder(2) returns the left edge.
            if (edge < BORDER_TOP || edge > BORDER_RIGHT)
                return null;
            return border[edge];
        }
        #region 属性控制
        public override EmLineStyle LineStyle
        {
            get
            {
                // Reports only the left edge even when the edges differ, while the setter below
                // overwrites all four.
                return border[BORDER_LEFT].LineStyle;
            }
            set
            {
                for (int i = 0; i < 4; i++)
                {
                    border[i].LineStyle = value;
                }
            }
        }

        public override long LineWidth
        {
            get
            {
                return border[BORDER_LEFT].LineWidth;
            }
            set
            {
                for (int i = 0; i < 4; i++)
                {
                    border[i].LineWidth = value;
                }
            }
        }

        public override Color LineColor
        {
            get
            {
                return border[BORDER_LEFT].LineColor;
            }
            set
            {
                for (int i = 0; i < 4; i++)
                {
                    border[i].LineColor = value;
                }
            }
        }

        /// <summary>
        /// Whole-outline ids change at most one edge through the recording path and then align the
        /// rest. Per-edge ids are delegated to that edge, and any other id goes to the base class.
        /// </summary>
        public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
        {
            switch (propertyId)
            {
                case EmPropertyId.BorderLineStyle:
                case EmPropertyId.BorderLineWidth:
                case EmPropertyId.BorderLineColor:
                    //两条边以上修改，说明为整体修改，先改变关联属性
                    {
                        bool bChange = false;
                        for (int i = 0; i <= 3; i++)
                        {
                            object ob = new object();
                            // Fetches the edge's current value for this property so it can be
                            // compared with the requested data.
                            border[i].GetProperty(propertyId, ref ob);
                            if (ob != data)
                            {
                                // Only this edge receives the before list, and the loop stops at
                                // the first edge that reports a change.
                                if (border[i].ChangeProperty(ref before, propertyId, data))
                                {
                                    bChange = true;
                                    break;
                                }
                            }
                        }
                        // Copies the top edge's value onto every edge using direct property sets,
                        // which do not go through ChangeProperty or touch before.
                        if (bChange)
                        {
                            for (int i = 0; i <= 3; i++)
                            {
                                switch (propertyId)
                                {
                                    case EmPropertyId.BorderLineStyle:
                                        border[i].LineStyle = border[BORDER_TOP].LineStyle;
                                        break;
                                    case EmPropertyId.BorderLineWidth:
                                        border[i].LineWidth = border[BORDER_TOP].LineWidth;
                                        break;
                                    case EmPropertyId.BorderLineColor:
                                        border[i].LineColor = border[BORDER_TOP].LineColor;
                                        break;
                                }
                            }
                        }
                    }
                    // The group case reports true whether or not any edge changed.
                    return(true);
                case EmPropertyId.BorderTopLineStyle:
                case EmPropertyId.BorderTopLineWidth:
                case EmPropertyId.BorderTopLineColor:
                    // Per-edge ids change just that one edge and return its own result.
                    return border[BORDER_TOP].ChangeProperty(ref before, propertyId, data);
                case EmPropertyId.BorderBottomLineStyle:
                case EmPropertyId.BorderBottomLineWidth:
                case EmPropertyId.BorderBottomLineColor:
                    return border[BORDER_BOTTOM].ChangeProperty(ref before, propertyId, data);
                case EmPropertyId.BorderLeftLineStyle:
                case EmPropertyId.BorderLeftLineWidth:
                case EmPropertyId.BorderLeftLineColor:
                    return border[BORDER_LEFT].ChangeProperty(ref before, propertyId, data);
                case EmPropertyId.BorderRightLineStyle:
                case EmPropertyId.BorderRightLineWidth:
                case EmPropertyId.BorderRightLineColor:
                    return border[BORDER_RIGHT].ChangeProperty(ref before, propertyId, data);
            }
            return(base.ChangeProperty(ref before, propertyId, data));
        }

        public override bool GetProperty(EmPropertyId propertyId, ref object data)
        {
            switch (propertyId)
            {
                // Whole-outline ids read the top edge, whereas the LineStyle, LineWidth and
                // LineColor getters read the left edge.
                case EmPropertyId.BorderLineStyle:
                case EmPropertyId.BorderLineWidth:
                case EmPropertyId.BorderLineColor:
                case EmPropertyId.BorderTopLineStyle:
                case EmPropertyId.BorderTopLineWidth:
                case EmPropertyId.BorderTopLineColor:
                    return border[BORDER_TOP].GetProperty(propertyId, ref data);
                case EmPropertyId.BorderBottomLineStyle:
                case EmPropertyId.BorderBottomLineWidth:
                case EmPropertyId.BorderBottomLineColor:
                    return border[BORDER_BOTTOM].GetProperty(propertyId, ref data);
                case EmPropertyId.BorderLeftLineStyle:
                case EmPropertyId.BorderLeftLineWidth:
                case EmPropertyId.BorderLeftLineColor:
                    return border[BORDER_LEFT].GetProperty(propertyId, ref data);
                case EmPropertyId.BorderRightLineStyle:
                case EmPropertyId.BorderRightLineWidth:
                case EmPropertyId.BorderRightLineColor:
                    return border[BORDER_RIGHT].GetProperty(propertyId, ref data);
            }
            // Ids outside the border set are answered by CxGraphic.
            return(base.GetProperty(propertyId, ref data));
        }

        #endregion

        #region 数据操作函数
        /// <summary>
        /// 拷贝函数
        /// </summary>
        public override void Copy(CxBaseClass obj)
        {
            // A non-CxBox argument makes this cast throw InvalidCastException.
            CxBox box = (CxBox)obj;
            //拷贝边框类
            for (int i = 0; i < border.Length; i++)
            {
                // Copies into the existing edge objects rather than replacing them, so slots that
                // share one object after a Border set stay shared.
                border[i].Copy(box.border[i]);
            }
            //拷贝基类数据
            base.Copy(obj);
        }

        /// <summary>
        /// 克隆函数
        /// </summary>
        public override CxBaseClass Clone()
        {
            // The new box already holds four separate edges from the constructor, which Copy then
            // fills from this box.
            CxBox box = new CxBox();
            box.Copy(this);
            return (box);
        }
        #endregion
    }
}
