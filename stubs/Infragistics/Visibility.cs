// Stand-in for the Infragistics Windows Forms controls, a commercial library that no registry
// here serves.
namespace Infragistics.Portable.Components.UI
{
    public enum Visibility { Visible, Collapsed }
}
