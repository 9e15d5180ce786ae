// Stand-in for WPF's PresentationFramework under Mono, for the tests only (WPF does not load there): the window and control types that classes of the VB parts hold in fields, as empty classes, so those classes and their Shared state load. It draws nothing and no window can be made with it; on Windows the real WPF is used.
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public class Window { }
}

namespace System.Windows.Controls
{
    public class Border { }
    public class Button { }
    public class CheckBox { }
    public class ComboBox { }
    public class Frame { }
    public class Grid { }
    public class Image { }
    public class Label { }
    public class MenuItem { }
    public class PasswordBox { }
    public class ProgressBar { }
    public class StackPanel { }
    public class TextBlock { }
    public class TextBox { }
    public class UserControl { }
    public class WrapPanel { }
}

namespace System.Windows.Controls.Primitives
{
    public class Popup { }
}

namespace System.Windows.Navigation
{
    public class NavigationWindow { }
}

namespace System.Windows.Shapes
{
    public class Rectangle { }
}
