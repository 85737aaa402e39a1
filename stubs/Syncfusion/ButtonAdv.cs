// Stand-in for Syncfusion's ButtonAdv (Syncfusion.Windows.Forms.ButtonAdv) and the enums
// ButtonAppearance, ButtonAdvBorderStyle and VisualStyle: a plain WinForms Button; the
// Syncfusion look-and-feel properties are kept but do not change the drawing.
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms
{
    public enum ButtonAppearance { Metro, Office2016Colorful }

    public enum ButtonAdvBorderStyle { FlatForm, VisualStudio2012Background }

    public enum VisualStyle { Metro }

    public class ButtonAdv : Button
    {
        public ButtonAppearance Appearance { get; set; }
        public ButtonAdvBorderStyle BorderStyleAdv { get; set; }
        public Size BeforeTouchSize { get; set; }
        public bool IsBackStageButton { get; set; }
        public Color MetroColor { get; set; }
        public string ThemeName { get; set; }
        public bool UseVisualStyle { get; set; }
    }
}
