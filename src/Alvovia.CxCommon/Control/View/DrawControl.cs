namespace Alvovia.CxCommon.Control.View
{
    using Alvovia.CxCommon.Fed;
    using Alvovia.CxCommon.Fed.Object;

    /// <summary>
    /// Label that handles mouse input itself and can be selected.
    /// </summary>
    public class DrawControl : System.Windows.Forms.Label
    {
        /// <summary>
        /// Constructor (for native constructor)
        /// </summary>
        public DrawControl ()
        {
            // UserMouse makes the control handle mouse events itself instead of leaving them to
            // the default label handling.
            this.SetStyle (System.Windows.Forms.ControlStyles.UserMouse, true);
            // Lets the label take focus, which a plain Label does not do.
            this.SetStyle (System.Windows.Forms.ControlStyles.Selectable, true);
        }
    }
}
