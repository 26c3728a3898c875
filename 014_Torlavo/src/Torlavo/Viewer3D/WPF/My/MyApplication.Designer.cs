using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Windows.Forms;
using Torlavo.Viewer3D.WPF.My;

namespace Torlavo.Viewer3D.WPF.My;

[EditorBrowsable(EditorBrowsableState.Never)]
[GeneratedCode("MyTemplate", "11.0.0.0")]
internal class MyApplication : ApplicationBase
{
}
