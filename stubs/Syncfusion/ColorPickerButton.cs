// Stand-in for Syncfusion's ColorPickerButton (Syncfusion.Windows.Forms.ColorPickerButton): a
// button showing SelectedColor; a click opens a ColorDialog, and a colour chosen there becomes
// SelectedColor and raises ColorSelected.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms
{
    public class ColorPickerButton : ButtonAdv
    {
        private Color _selectedColor;

        public event EventHandler ColorSelected;

        public Color SelectedColor
        {
            get => _selectedColor;
            set
            {
                _selectedColor = value;
                if (!value.IsEmpty) BackColor = Color.FromArgb(255, value);
            }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            using (var dialog = new ColorDialog { Color = SelectedColor })
            {
                if (dialog.ShowDialog(FindForm()) != DialogResult.OK) return;
                SelectedColor = dialog.Color;
            }
            ColorSelected?.Invoke(this, EventArgs.Empty);
        }
    }
}
