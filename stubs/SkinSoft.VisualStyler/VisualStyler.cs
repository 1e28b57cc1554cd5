// Stand-in for the VisualStyler skinning engine of the SkinSoft.VisualStyler library (commercial, not on any package
// registry). No skinning engine is rebuilt here: applying a skin leaves every control with its own Windows Forms look,
// which the callers already accept as "stays unstyled". Only the members the Visual Basic part uses.
using System;
using System.Windows.Forms;

namespace SkinSoft.VisualStyler
{
    public static class VisualStyler
    {
        public static void ApplySkin(Control control, bool includeChildControls)
        {
            if (control == null) throw new ArgumentNullException(nameof(control));
        }

        public static void ApplySkin(Form form)
        {
            if (form == null) throw new ArgumentNullException(nameof(form));
        }

        /// <summary>Keeps a control out of the skin; with no skin applied it keeps its own look anyway.</summary>
        public static void ApplyExcludeTag(Control control, bool includeChildControls)
        {
            if (control == null) throw new ArgumentNullException(nameof(control));
        }
    }
}
