// Stand-in for Syncfusion's NumericUpDownExt (Syncfusion.Windows.Forms.Tools.NumericUpDownExt):
// a WinForms NumericUpDown, which already raises ValueChanged when code sets Value.
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    public class NumericUpDownExt : NumericUpDown
    {
        public Size BeforeTouchSize { get; set; }
        public Color BorderColor { get; set; }
        public string ThemeName { get; set; }
        public VisualStyle VisualStyle { get; set; }
    }
}
