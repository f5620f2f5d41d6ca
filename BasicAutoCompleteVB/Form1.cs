using System.Runtime.CompilerServices;
using System.Windows.Forms;
using QuabeTro.Windows.Forms.AutoComplete;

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

		private FormManager FormManager1
		{
			get => _FormManager1;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _FormManager1 is not null )
				{
				}

				_FormManager1 = value;
				if ( _FormManager1 is not null )
				{
				}
			}
		}

		internal virtual Label Label1
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label1 is not null )
				{
				}

				_Label1 = value;
				if ( _Label1 is not null )
				{
				}
			}

			get => _Label1;
		}

		internal virtual TextBox TextBox1
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _TextBox1 is not null )
				{
				}

				_TextBox1 = value;
				if ( _TextBox1 is not null )
				{
				}
			}

			get => _TextBox1;
		}

		internal virtual Label Label2
		{
			get => _Label2;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _Label2 is not null )
				{
				}

				_Label2 = value;
				if ( _Label2 is not null )
				{
				}
			}
		}

		internal virtual Label Label3
		{
			get => _Label3;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _Label3 is not null )
				{
				}

				_Label3 = value;
				if ( _Label3 is not null )
				{
				}
			}
		}

		internal virtual TextBox TextBox2
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _TextBox2 is not null )
				{
				}

				_TextBox2 = value;
				if ( _TextBox2 is not null )
				{
				}
			}

			get => _TextBox2;
		}

		internal virtual Label Label4
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label4 is not null )
				{
				}

				_Label4 = value;
				if ( _Label4 is not null )
				{
				}
			}

			get => _Label4;
		}

		internal virtual Label Label5
		{
			get => _Label5;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _Label5 is not null )
				{
				}

				_Label5 = value;
				if ( _Label5 is not null )
				{
				}
			}
		}

		internal virtual Label Label6
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label6 is not null )
				{
				}

				_Label6 = value;
				if ( _Label6 is not null )
				{
				}
			}

			get => _Label6;
		}

		internal virtual Label Label7
		{
			get => _Label7;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _Label7 is not null )
				{
				}

				_Label7 = value;
				if ( _Label7 is not null )
				{
				}
			}
		}

		internal virtual TextBox TextBox3
		{
			get => _TextBox3;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _TextBox3 is not null )
				{
				}

				_TextBox3 = value;
				if ( _TextBox3 is not null )
				{
				}
			}
		}

		internal virtual Label Label8
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label8 is not null )
				{
				}

				_Label8 = value;
				if ( _Label8 is not null )
				{
				}
			}

			get => _Label8;
		}

		internal virtual Label Label9
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label9 is not null )
				{
				}

				_Label9 = value;
				if ( _Label9 is not null )
				{
				}
			}

			get => _Label9;
		}

		internal virtual Label Label10
		{
			get => _Label10;

			[MethodImpl( MethodImplOptions.Synchronized )]
			set
			{
				if ( _Label10 is not null )
				{
				}

				_Label10 = value;
				if ( _Label10 is not null )
				{
				}
			}
		}

		internal virtual TextBox TextBox4
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _TextBox4 is not null )
				{
				}

				_TextBox4 = value;
				if ( _TextBox4 is not null )
				{
				}
			}

			get => _TextBox4;
		}

		internal virtual Label Label11
		{
			[MethodImpl( MethodImplOptions.Synchronized )] set
			{
				if ( _Label11 is not null )
				{
				}

				_Label11 = value;
				if ( _Label11 is not null )
				{
				}
			}

			get => _Label11;
		}
	}
}
