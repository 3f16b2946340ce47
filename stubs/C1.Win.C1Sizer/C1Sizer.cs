// Stand-in for ComponentOne's C1Sizer library (a layout container), which cannot be had here:
// the program only declares C1Sizer fields, so it is the Windows Forms panel that holds
// controls the same way.
using System.Windows.Forms;

namespace C1.Win.C1Sizer
{
    /// <summary>A container of controls.</summary>
    public class C1Sizer : Panel
    {
    }
}
