// Stand-in for Syncfusion's ComboBoxAdv (Syncfusion.Windows.Forms.Tools.ComboBoxAdv): a WinForms
// ComboBox (editable, so Text may be a prompt that is not an item) that also implements
// ISupportInitialize for the designer's BeginInit/EndInit.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    public class ComboBoxAdv : ComboBox, ISupportInitialize
    {
        public Size BeforeTouchSize { get; set; }
        public VisualStyle Style { get; set; }
        public string ThemeName { get; set; }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
