using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using QuabeTro.Windows.Forms.AutoComplete;

namespace BasicAutoCompleteVB
{
	public partial class Form1
	{
		private IContainer components;

		private FormManager FormManager1;
		private Label Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Label11;
		private TextBox TextBox1, TextBox2, TextBox3, TextBox4;

		private void InitializeComponent()
		{
			this.components = new Container();
			this.FormManager1 = new FormManager( this.components );
			this.Label1 = new Label();
			this.TextBox1 = new TextBox();
			this.Label2 = new Label();
			this.Label3 = new Label();
			this.TextBox2 = new TextBox();
			this.Label4 = new Label();
			this.Label5 = new Label();
			this.Label6 = new Label();
			this.Label7 = new Label();
			this.TextBox3 = new TextBox();
			this.Label8 = new Label();
			this.Label9 = new Label();
			this.Label10 = new Label();
			this.TextBox4 = new TextBox();
			this.Label11 = new Label();
			( (ISupportInitialize) this.FormManager1 ).BeginInit();
			this.SuspendLayout();
			//
			// Label1
			//
			this.Label1.Location = new Point( 16, 12 );
			this.Label1.Size = new Size( 448, 20 );
			this.Label1.Text = "Each text box below is AutoComplete-enabled with another string source.";
			//
			// Label2, TextBox1, Label3: Registry
			//
			this.Label2.Location = new Point( 16, 44 );
			this.Label2.Size = new Size( 100, 20 );
			this.Label2.Text = "&Registry:";
			this.TextBox1.Location = new Point( 120, 42 );
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.Size = new Size( 344, 20 );
			this.TextBox1.TabIndex = 0;
			this.FormManager1.SetNamespace( this.TextBox1, "TextBox1" );
			this.Label3.Location = new Point( 120, 66 );
			this.Label3.Size = new Size( 344, 20 );
			this.Label3.Text = "Suggests what was typed here before, saved on leaving the box.";
			//
			// Label4, TextBox2, Label5: File System
			//
			this.Label4.Location = new Point( 16, 96 );
			this.Label4.Size = new Size( 100, 20 );
			this.Label4.Text = "&File System:";
			this.TextBox2.Location = new Point( 120, 94 );
			this.TextBox2.Name = "TextBox2";
			this.TextBox2.Size = new Size( 344, 20 );
			this.TextBox2.TabIndex = 1;
			this.FormManager1.SetStringSource( this.TextBox2, new FileSystemStringSource() );
			this.Label5.Location = new Point( 120, 118 );
			this.Label5.Size = new Size( 344, 20 );
			this.Label5.Text = "Suggests the files and folders of the folder typed so far.";
			//
			// Label6, TextBox3, Label7: History List
			//
			this.Label6.Location = new Point( 16, 148 );
			this.Label6.Size = new Size( 100, 20 );
			this.Label6.Text = "&History List:";
			this.TextBox3.Location = new Point( 120, 146 );
			this.TextBox3.Name = "TextBox3";
			this.TextBox3.Size = new Size( 344, 20 );
			this.TextBox3.TabIndex = 2;
			this.FormManager1.SetStringSource( this.TextBox3, new HistoryStringSource() );
			this.Label7.Location = new Point( 120, 170 );
			this.Label7.Size = new Size( 344, 20 );
			this.Label7.Text = "Suggests the addresses typed into the browser before.";
			//
			// Label8, TextBox4, Label9: MRU Files
			//
			this.Label8.Location = new Point( 16, 200 );
			this.Label8.Size = new Size( 100, 20 );
			this.Label8.Text = "&MRU Files:";
			this.TextBox4.Location = new Point( 120, 198 );
			this.TextBox4.Name = "TextBox4";
			this.TextBox4.Size = new Size( 344, 20 );
			this.TextBox4.TabIndex = 3;
			this.FormManager1.SetStringSource( this.TextBox4, new MostRecentlyUsedStringSource() );
			this.Label9.Location = new Point( 120, 222 );
			this.Label9.Size = new Size( 344, 20 );
			this.Label9.Text = "Suggests the commands run most recently.";
			//
			// Label10, Label11
			//
			this.Label10.Location = new Point( 16, 256 );
			this.Label10.Size = new Size( 448, 20 );
			this.Label10.Text = "Start typing in any box to see the suggestions of its source.";
			this.Label11.Location = new Point( 16, 278 );
			this.Label11.Size = new Size( 448, 20 );
			this.Label11.Text = "The sources are set in InitializeComponent, as the designer writes them.";
			//
			// Form1
			//
			this.ClientSize = new Size( 480, 310 );
			this.Controls.AddRange( new Control[] { this.Label1, this.Label2, this.TextBox1, this.Label3, this.Label4, this.TextBox2, this.Label5, this.Label6, this.TextBox3, this.Label7, this.Label8, this.TextBox4, this.Label9, this.Label10, this.Label11 } );
			this.FormBorderStyle = FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "Form1";
			this.Text = "Basic AutoComplete Sample";
			( (ISupportInitialize) this.FormManager1 ).EndInit();
			this.ResumeLayout( false );
		}
	}
}
