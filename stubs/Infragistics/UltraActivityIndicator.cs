// Stand-in for Infragistics.Win.UltraActivityIndicator, a marquee progress bar built on Windows Forms; only the members the program calls. Not the vendor's code.
using System.Windows.Forms;

namespace Infragistics.Win.UltraActivityIndicator
{
    public enum MarqueeAnimationStyle
    {
        Continuous, BounceBack
    }

    public class UltraActivityIndicator : ProgressBar
    {
        public UltraActivityIndicator()
        {
            Style = ProgressBarStyle.Marquee;
        }

        public MarqueeAnimationStyle MarqueeAnimationStyle { get; set; }

        public short AnimationSpeed
        {
            get => (short)MarqueeAnimationSpeed;
            set => MarqueeAnimationSpeed = value;
        }

        /// <summary>Runs the marquee while true; a stopped indicator stands still.</summary>
        public bool AnimationEnabled
        {
            get => Style == ProgressBarStyle.Marquee;
            set => Style = value ? ProgressBarStyle.Marquee : ProgressBarStyle.Blocks;
        }
    }
}
