// Stand-in for Janus.Windows.EditControls.UITrackBar, a commercial slider control: a plain
// System.Windows.Forms.TrackBar and nothing more.
namespace Janus.Windows.EditControls
{
    public class UITrackBar : System.Windows.Forms.TrackBar
    {
    }
}
