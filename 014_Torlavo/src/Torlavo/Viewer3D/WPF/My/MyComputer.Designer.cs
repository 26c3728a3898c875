using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Torlavo.Viewer3D.WPF.My;

namespace Torlavo.Viewer3D.WPF.My;

[GeneratedCode("MyTemplate", "11.0.0.0")]
[EditorBrowsable(EditorBrowsableState.Never)]
internal class MyComputer : global::Microsoft.VisualBasic.Devices.Computer
{
	[global::System.Diagnostics.DebuggerHidden]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public MyComputer()
	{
	}
}
