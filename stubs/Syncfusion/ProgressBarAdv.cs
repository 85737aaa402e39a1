// Stand-in for Syncfusion's ProgressBarAdv (Syncfusion.Windows.Forms.Tools.ProgressBarAdv) and the
// enums ProgressBarStyles, ProgressBarBackgroundStyles and ProgressBarTextStyles: a WinForms
// ProgressBar whose WaitingGradient style is the marquee, with Increment() stepping by Step.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    public enum ProgressBarStyles { Metro, WaitingGradient }

    public enum ProgressBarBackgroundStyles { Segments }

    public enum ProgressBarTextStyles { Custom }

    public class ProgressBarAdv : ProgressBar, ISupportInitialize
    {
        private ProgressBarStyles _progressStyle;

        public ProgressBarStyles ProgressStyle
        {
            get => _progressStyle;
            set
            {
                _progressStyle = value;
                Style = value == ProgressBarStyles.WaitingGradient ? ProgressBarStyle.Marquee : ProgressBarStyle.Continuous;
            }
        }

        /// <summary>Adds Step to Value, up to Maximum; allowed in the waiting style too.</summary>
        public void Increment() => Value = Math.Min(Value + Step, Maximum);

        public Color[] BackMultipleColors { get; set; }
        public Color[] MultipleColors { get; set; }
        public bool BackSegments { get; set; }
        public ProgressBarBackgroundStyles BackgroundStyle { get; set; }
        public Color BorderColor { get; set; }
        public Color GradientEndColor { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public string CustomText { get; set; }
        public bool CustomWaitingRender { get; set; }
        public bool ThemesEnabled { get; set; }
        public bool WaitingGradientEnabled { get; set; }
        public Image ForegroundImage { get; set; }
        public int SegmentWidth { get; set; }
        public int WaitingGradientWidth { get; set; }
        public ProgressBarTextStyles TextStyle { get; set; }
        public string ThemeName { get; set; }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
