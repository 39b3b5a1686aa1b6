namespace Alvovia.CxCommon.Fed
{
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using Alvovia.CxCommon.Fed.Object;
    using Alvovia.CxCommon.Change;

    /// <summary>
    /// This class handles an individual object layer.
    /// </summary>
    public class CxLayer : CxBaseClass
    {
        #region Member variables

        // The object list contained within the layer.
        private Alvovia.CxCommon.Fed.Object.CxObjectList objectList;

        // The page that contains the layer.
        private CxPage page;

        // Visible property applied to screen rendering.
        private bool visibleAtDesign;

        // Visible property applied to print rendering.
        private bool visibleAtPrint;

        // Transparency at the time of the screen drawing of the layer.
        private bool transparentAtDesign;

        // Transparency at the time of the print drawing of the layer.
        private bool transparentAtPrint;

        // Grid calibrations per horizontal inch.
        private long gridCpi;

        // Grid calibrations per vertical inch.
        private long gridLpi;

        // Resolution (dpiX) at printing.
        private long printDpiX;

        // Resolution (dpiY) at printing.
        private long printDpiY;

        // Layer mode.
        private EmLayerMode layerMode;

        // Background color.
        private System.Drawing.Color backColor;

        // Grid color.
        private System.Drawing.Color gridColor;

        // Grid drawing mode.
        private EmLayerGridMode gridMode;

        // Grid attachment setting.
        private EmLayerGridAttach gridAttach;

        // If this is the TRUE, guide is assumed.
        private bool guide;

        // How many times the point is displayed for the guide in one direction.
        private int guideCount;

        // X positioning after guide movement.
        private long offsetX;

        // Y positioning after guide movement.
        private long offsetY;

        #endregion

        #region Public member functions

        /// <summary>
        /// Constructor (for native constructor)
        /// </summary>
        public CxLayer()
        {
            // Create a pointed object list.
            this.objectList = new Alvovia.CxCommon.Fed.Object.CxObjectList(this);

            // Newly initialize various states.
            this.page = null;
            // These defaults must match the ones set in the object-list constructor below, since
            // both constructors build a layer from scratch and neither calls the other.
            this.visibleAtDesign = true;
            this.visibleAtPrint = true;
            this.transparentAtDesign = true;
            this.transparentAtPrint = true;
            // Grid spacing defaults differ per axis: 144000 calibrations per horizontal inch
            // against 240000 per vertical inch, so a new layer's grid is not square.
            this.gridCpi = 144000;
            this.gridLpi = 240000;
            // A new layer prints at 600 by 600 dpi until PrintDpiX and PrintDpiY are changed.
            this.printDpiX = 600;
            this.printDpiY = 600;
            this.layerMode = EmLayerMode.Ap;
            this.backColor = Color.White;
            // Default grid colour is a light blue (red 200, green 200, blue 255, fully opaque),
            // set apart from the white background.
            this.gridColor = Color.FromArgb(200, 200, 255);
            this.gridMode = EmLayerGridMode.Line;
            this.gridAttach = EmLayerGridAttach.Off;
            this.guide = false;
            this.guideCount = 0;
            this.offsetX = 0;
            this.offsetY = 0;
        }

        /// <summary>
        /// Constructor (for object list and association)
        /// </summary>
        public CxLayer(Alvovia.CxCommon.Fed.Object.CxObjectList objects)
        {
            // Associate an object list.
            this.objectList = objects;

            // Issue the association information.
            objects.Layer = this;

            // Newly initialize various states.
            this.page = null;
            // Same defaults as the parameterless constructor; a change to one set must be made to
            // the other or layers will differ by how they were built.
            this.visibleAtDesign = true;
            this.visibleAtPrint = true;
            this.transparentAtDesign = true;
            this.transparentAtPrint = true;
            this.gridCpi = 144000;
            this.gridLpi = 240000;
            this.printDpiX = 600;
            this.printDpiY = 600;
            this.layerMode = EmLayerMode.Ap;
            this.backColor = Color.White;
            this.gridColor = Color.FromArgb(200, 200, 255);
            this.gridMode = EmLayerGridMode.Line;
            this.gridAttach = EmLayerGridAttach.Off;
            this.guide = false;
            this.guideCount = 0;
            this.offsetX = 0;
            this.offsetY = 0;
        }

        /// <summary>
        /// destructor
        /// </summary>
        ~CxLayer()
        {
        }

        /// <summary>
        /// Release of the instance.
        /// </summary>
        public override void Dispose()
        {
            // The base is released before the object list, so the list is still reachable while
            // the base class disposes.
            base.Dispose();

            // Release of the instance of the objectList.
            this.objectList.Dispose();
        }

        /// <summary>
        /// Object list property.
        /// </summary>
        public Alvovia.CxCommon.Fed.Object.CxObjectList ObjectList
        {
            get { return this.objectList; }
        }

        /// <summary>
        /// Page property.
        /// </summary>
        public CxPage Page
        {
            get { return this.page; }
            set { this.page = value; }
        }

        /// <summary>
        /// Visibility property on screen.
        /// </summary>
        public bool VisibleAtDesign
        {
            get { return this.visibleAtDesign; }
            set { this.visibleAtDesign = value; }
        }

        /// <summary>
        /// Visibility property at printing.
        /// </summary>
        public bool VisibleAtPrint
        {
            get { return this.visibleAtPrint; }
            set { this.visibleAtPrint = value; }
        }

        /// <summary>
        /// Transparency property on screen.
        /// </summary>
        public bool TransparentAtDesign
        {
            get { return this.transparentAtDesign; }
            set { this.transparentAtDesign = value; }
        }

        /// <summary>
        /// Transparency property at printing.
        /// </summary>
        public bool TransparentAtPrint
        {
            get { return this.transparentAtPrint; }
            set { this.transparentAtPrint = value; }
        }

        /// <summary>
        /// Grid calibration number property per horizontal inch.
        /// </summary>
        public long GridCpi
        {
            get { return this.gridCpi; }
            set { this.gridCpi = value; }
        }

        /// <summary>
        /// Grid calibration number property per vertical inch.
        /// </summary>
        public long GridLpi
        {
            get { return this.gridLpi; }
            set { this.gridLpi = value; }
        }

        /// <summary>
        /// Printing resolution property (dpi_X).
        /// </summary>
        public long PrintDpiX
        {
            get { return this.printDpiX; }
            set { this.printDpiX = value; }
        }

        /// <summary>
        /// Property of printing resolution (dpi_Y).
        /// </summary>
        public long PrintDpiY
        {
            get { return this.printDpiY; }
            set { this.printDpiY = value; }
        }

        /// <summary>
        /// Property of layer mode.
        /// </summary>
        public EmLayerMode LayerMode
        {
            get { return this.layerMode; }
            set { this.layerMode = value; }
        }

        /// <summary>
        /// Background color property.
        /// </summary>
        public System.Drawing.Color BackColor
        {
            get { return this.backColor; }
            set { this.backColor = value; }
        }

        /// <summary>
        /// Property of grid color.
        /// </summary>
        public System.Drawing.Color GridColor
        {
            get { return this.gridColor; }
            set { this.gridColor = value; }
        }

        /// <summary>
        /// properties of grid mode display.
        /// </summary>
        public EmLayerGridMode GridMode
        {
            get { return this.gridMode; }
            set { this.gridMode = value; }
        }

        /// <summary>
        /// Property for grid attachment setting.
        /// </summary>
        public EmLayerGridAttach GridAttach
        {
            get { return this.gridAttach; }
            set { this.gridAttach = value; }
        }

        /// <summary>
        /// Property that uses the guide as is without discarding.
        /// </summary>
        public bool Guide
        {
            get { return this.guide; }
            set { this.guide = value; }
        }

        /// <summary>
        /// Property of the number of guide display.
        /// </summary>
        public int GuideCount
        {
            get { return this.guideCount; }
            set { this.guideCount = value; }
        }

        /// <summary>
        /// Guide horizontal offset amount property.
        /// </summary>
        public long OffsetX
        {
            get { return this.offsetX; }
            set { this.offsetX = value; }
        }

        /// <summary>
        /// Guide vertical Offset amount property.
        /// </summary>
        public long OffsetY
        {
            get { return this.offsetY; }
            set { this.offsetY = value; }
        }

        /// <summary>
        /// Property Change
        /// </summary>
        /// <param name="before">Information on the object before the change</param>
        /// <param name="propertyId">Property ID</param>
        /// <param name="data">Property data</param>
        public override bool ChangeProperty(ref Alvovia.CxCommon.Change.ChangeList before, EmPropertyId propertyId, object data)
        {
            // Holds enum values as int for the change recorder, and a placeholder for the position
            // moves, which have no stored field.
            int intWork;

            switch (propertyId)
            {
                case EmPropertyId.LayerVisibleAtDesing: // Visibility property on screen (bool)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.visibleAtDesign, data);
                    break;
                case EmPropertyId.LayerVisibleAtPrint:  // Visibility property at printing (bool)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.visibleAtPrint, data);
                    break;
                case EmPropertyId.LayerTransparentAtDesing: // Transparency property on screen (bool)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.transparentAtDesign, data);
                    break;
                case EmPropertyId.LayerTransparentAtPrint:  // Transparency property at printing (bool)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.transparentAtPrint, data);
                    break;
                case EmPropertyId.LayerGridCpi: // Grid calibration number property per horizontal inch (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.gridCpi, data);
                    break;
                case EmPropertyId.LayerGridLpi: // Grid calibration number property per vertical inch (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.gridLpi, data);
                    break;
                case EmPropertyId.LayerPrintDpiX:   // Drawing resolution in horizontal direction (print) (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.printDpiX, data);
                    break;
                case EmPropertyId.LayerPrintDpiY:   // Drawing resolution in vertical direction (print) (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.printDpiY, data);
                    break;
                case EmPropertyId.LayerLayerMode:   // Layer color mode (int)
                    // Enum fields cannot be passed by ref as int, so the value goes through
                    // intWork and is cast back after ChangeSub has recorded the old value and
                    // applied the new one.
                    intWork = (int)this.layerMode;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref intWork, data);
                    this.layerMode = (EmLayerMode)intWork;
                    break;
                case EmPropertyId.LayerBackColor:   // Background color property (Color)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.backColor, data);
                    break;
                case EmPropertyId.LayerGridColor:   // Grid color property (Color)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.gridColor, data);
                    break;
                case EmPropertyId.LayerGridMode:    // Grid mode display property (int)
                    // Same round trip through int as for the layer mode, so the grid mode is
                    // recorded and restored as an int.
                    intWork = (int)this.gridMode;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref intWork, data);
                    this.gridMode = (EmLayerGridMode)intWork;
                    break;
                case EmPropertyId.LayerGridAttach:  // Grid attachment setting (int)
                    // Same round trip through int as for the layer mode, applied to the grid
                    // attachment setting.
                    intWork = (int)this.gridAttach;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref intWork, data);
                    this.gridAttach = (EmLayerGridAttach)intWork;
                    break;
                case EmPropertyId.LayerGuide:   // Property that uses the guide as is without discarding (bool)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.guide, data);
                    break;
                case EmPropertyId.LayerGuideCount:  // Guide Display Count Property (int)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.guideCount, data);
                    break;
                case EmPropertyId.LayerOffsetX: // Guide Horizontal Offset Amount Property (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.offsetX, data);
                    break;
                case EmPropertyId.LayerOffsetY: // Guide vertical Offset amount property (long)
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref this.offsetY, data);
                    break;
                // Moving to the top places the layer at index Count - 1 of the page's layer list;
                // with three layers that is index 2. The last index is treated as the top of the
                // display order.
                case EmPropertyId.LayerPositionTop: // Layer display order property (1st)
                    // There is no stored position to record, so -1 is passed as the before value
                    // and the actual move is done by LayerPositionMove.
                    intWork = -1;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref intWork, data);
                    // Page must be set before this property is changed; a layer that was never
                    // added to a page has a null Page and this line throws.
                    this.Page.LayerList.LayerPositionMove(this, this.Page.LayerList.Count - 1);
                    break;
                case EmPropertyId.LayerPositionBottom:  // Layer display order property (last)
                    // Placeholder before value, as for the move to the top.
                    intWork = -1;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before, propertyId, ref intWork, data);
                    // Index 0 is the bottom of the display order; Page must be non-null here as
                    // well.
                    this.Page.LayerList.LayerPositionMove(this, 0);
                    break;
                default:
                    // Ids not handled by the layer go to the base class, whose result is returned
                    // as is.
                    return base.ChangeProperty(ref before, propertyId, data);
            }

            // Every id handled here reports success.
            return true;
        }

        /// <summary>
        /// Get property
        /// </summary>
        /// <param name="propertyId">Property ID</param>
        /// <param name="data">Property data</param>
        public override bool GetProperty(EmPropertyId propertyId, ref object data)
        {
            // Enum values are returned boxed as their enum type, not as int, although
            // ChangeProperty records them as int.
            switch (propertyId)
            {
                case EmPropertyId.LayerVisibleAtDesing: // Visibility property on screen (bool)
                    data = this.visibleAtDesign;
                    break;
                case EmPropertyId.LayerVisibleAtPrint:  // Visibility property at printing (bool)
                    data = this.visibleAtPrint;
                    break;
                case EmPropertyId.LayerTransparentAtDesing: // Transparency property on screen (bool)
                    data = this.transparentAtDesign;
                    break;
                case EmPropertyId.LayerTransparentAtPrint:  // Transparency property at printing (bool)
                    data = this.transparentAtPrint;
                    break;
                case EmPropertyId.LayerGridCpi: // Grid calibration number property per horizontal inch (long)
                    data = this.gridCpi;
                    break;
                case EmPropertyId.LayerGridLpi: // Grid calibration number property per vertical inch (long)
                    data = this.gridLpi;
                    break;
                case EmPropertyId.LayerPrintDpiX:   // Drawing resolution in horizontal direction (print) (long)
                    data = this.printDpiX;
                    break;
                case EmPropertyId.LayerPrintDpiY:   // Drawing resolution in vertical direction (print) (long)
                    data = this.printDpiY;
                    break;
                case EmPropertyId.LayerLayerMode:   // Layer color mode
                    data = this.layerMode;
                    break;
                case EmPropertyId.LayerBackColor:   // Background color property (Color)
                    data = this.backColor;
                    break;
                case EmPropertyId.LayerGridColor:   // Grid color property (Color)
                    data = this.gridColor;
                    break;
                case EmPropertyId.LayerGridMode:    // Grid mode display property
                    data = this.gridMode;
                    break;
                case EmPropertyId.LayerGridAttach:  // Grid attachment setting
                    data = this.gridAttach;
                    break;
                case EmPropertyId.LayerGuide:   // Property that uses the guide as is without discarding (bool)
                    data = this.guide;
                    break;
                case EmPropertyId.LayerGuideCount:  // Guide Display Count Property (int)
                    data = this.guideCount;
                    break;
                case EmPropertyId.LayerOffsetX: // Guide Horizontal Offset Amount Property (long)
                    data = this.offsetX;
                    break;
                case EmPropertyId.LayerOffsetY: // Guide vertical Offset amount property (long)
                    data = this.offsetY;
                    break;
                // The top and bottom position ids have no value to read, so they fall through to
                // the base class like any other unhandled id.
                default:
                    return base.GetProperty(propertyId, ref data);
            }

            return true;
        }

        /// <summary>
        /// Copy of instance (to be copied)
        /// </summary>
        /// <param name="obj">Object (copied)</param>
        public override void Copy(CxBaseClass obj)
        {
            // The source must be a CxLayer; any other CxBaseClass throws an InvalidCastException
            // here.
            Alvovia.CxCommon.Fed.CxLayer Object = (Alvovia.CxCommon.Fed.CxLayer)obj;

            // Objects are copied into this layer's own list, so the list and its association with
            // this layer are kept and only its contents change.
            this.objectList.Copy(Object.objectList);

            // A page already assigned is kept, so copying a layer never moves it to the source's
            // page; only a layer without a page takes the source's.
            if (this.page == null)
            {
                this.page = Object.page;
            }

            this.visibleAtDesign = Object.visibleAtDesign;
            this.visibleAtPrint = Object.visibleAtPrint;
            // Read through the property, which returns the same field as the other lines read
            // directly.
            this.transparentAtDesign = Object.TransparentAtDesign;
            this.transparentAtPrint = Object.transparentAtPrint;
            this.gridCpi = Object.gridCpi;
            this.gridLpi = Object.gridLpi;
            this.printDpiX = Object.printDpiX;
            this.printDpiY = Object.printDpiY;
            this.layerMode = Object.layerMode;
            this.backColor = Object.backColor;
            this.gridColor = Object.gridColor;
            this.gridMode = Object.gridMode;
            this.gridAttach = Object.gridAttach;
            this.guide = Object.guide;
            this.guideCount = Object.guideCount;
            this.offsetX = Object.offsetX;
            this.offsetY = Object.offsetY;
            // The base class is copied last, after all layer fields.
            base.Copy(obj);
        }

        /// <summary>
        /// Duplicating instance
        /// </summary>
        public override CxBaseClass Clone()
        {
            // The clone is made with the parameterless constructor, so it gets its own new object
            // list and a null page; Copy then gives it the source's page and copies the objects
            // into its own list.
            Alvovia.CxCommon.Fed.CxLayer Object = new Alvovia.CxCommon.Fed.CxLayer();
            Object.Copy(this);
            return (Alvovia.CxCommon.Fed.CxLayer)Object;
        }
        #endregion
    }
}
