/*
 * Runs one Form1 window on a single-threaded apartment thread, and disposes its component
 * container along with the form when disposed.
 */
using System.Windows.Forms;

namespace BasicAutoCompleteVB
{
	public partial class Form1 : Form
	{
		[System.STAThread]
		public static void Main()
		{
			Application.Run( new Form1() );
		}

		public Form1() => InitializeComponent();

		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null ) components.Dispose();
			base.Dispose( disposing );
		}
	}
}
