using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
	[DesignerGenerated]
	public partial class Frm_Patienter : Form
	{
		private IContainer components;

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
		}

		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		public virtual Label Label1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _Label1;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_Label1 = value;
			}
		}
	}
}
