/*
 * Lists the local machine's services in a combo box with suggestion-style autocomplete from a
 * FormManager component, and shows the current service's display name, service name and status in
 * read-only text boxes. On load, one ServiceController array feeds the combo's DataSource, the
 * text-box bindings and the autocomplete string source, so the text boxes follow the combo's
 * current position. Pressing Enter selects the first item matching the typed text, and the check
 * box switches the displayed and suggested field between DisplayName and ServiceName.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using QuabeTro.Windows.Forms.AutoComplete;
using System.ServiceProcess;

namespace CustomAutoCompleteCS
{
	public class MainForm : Form
	{
		private CheckBox chkShowServiceNames;
		private Label Label2;
	internal TextBox txtStatus;
	internal Label Label5;
	internal TextBox txtServiceName;
	internal Label Label4;
	internal TextBox txtDisplayName;
	internal Label Label3;
		private GroupBox ServiceDetails;
		private System.Windows.Forms.Label Label1;
		private System.Windows.Forms.ComboBox ServicesCombo;
		private QuabeTro.Windows.Forms.AutoComplete.FormManager formManager1;
		private System.ComponentModel.IContainer components;

		public MainForm()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
				components.Dispose();
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.chkShowServiceNames = new System.Windows.Forms.CheckBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.ServiceDetails = new System.Windows.Forms.GroupBox();
			this.txtStatus = new System.Windows.Forms.TextBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.txtServiceName = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.txtDisplayName = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.ServicesCombo = new System.Windows.Forms.ComboBox();
			this.formManager1 = new QuabeTro.Windows.Forms.AutoComplete.FormManager(this.components);
			this.ServiceDetails.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.formManager1)).BeginInit();
			this.SuspendLayout();
			// 
			// chkShowServiceNames
			// 
			this.chkShowServiceNames.Location = new System.Drawing.Point(113, 47);
			this.chkShowServiceNames.Name = "chkShowServiceNames";
			this.chkShowServiceNames.Size = new System.Drawing.Size(320, 24);
			this.chkShowServiceNames.TabIndex = 2;
			this.chkShowServiceNames.Text = "Show Service&Names (not DisplayNames)";
			this.chkShowServiceNames.CheckedChanged += new System.EventHandler(this.chkShowServiceNames_CheckedChanged);
			// 
			// Label2
			// 
			this.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label2.Location = new System.Drawing.Point(25, 191);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(408, 64);
			this.Label2.TabIndex = 4;
			this.Label2.Text = "The ComboBox above lists all services available on the local machine. It is autoc" +
				"omplete-enabled with autocomplete strings from the same list of services. See th" +
				"e code for details.";
			this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// ServiceDetails
			// 
			this.ServiceDetails.Controls.Add(this.txtStatus);
			this.ServiceDetails.Controls.Add(this.Label5);
			this.ServiceDetails.Controls.Add(this.txtServiceName);
			this.ServiceDetails.Controls.Add(this.Label4);
			this.ServiceDetails.Controls.Add(this.txtDisplayName);
			this.ServiceDetails.Controls.Add(this.Label3);
			this.ServiceDetails.Location = new System.Drawing.Point(25, 71);
			this.ServiceDetails.Name = "ServiceDetails";
			this.ServiceDetails.Size = new System.Drawing.Size(408, 104);
			this.ServiceDetails.TabIndex = 3;
			this.ServiceDetails.TabStop = false;
			// 
			// txtStatus
			// 
			this.formManager1.SetEnabled(this.txtStatus, false);
			this.txtStatus.Location = new System.Drawing.Point(288, 56);
			this.txtStatus.Name = "txtStatus";
			this.formManager1.SetNamespace(this.txtStatus, "txtStatus");
			this.txtStatus.ReadOnly = true;
			this.txtStatus.Size = new System.Drawing.Size(104, 20);
			this.txtStatus.TabIndex = 5;
			this.txtStatus.Text = "";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(232, 56);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(48, 23);
			this.Label5.TabIndex = 4;
			this.Label5.Text = "Status:";
			// 
			// txtServiceName
			// 
			this.formManager1.SetEnabled(this.txtServiceName, false);
			this.txtServiceName.Location = new System.Drawing.Point(96, 56);
			this.txtServiceName.Name = "txtServiceName";
			this.formManager1.SetNamespace(this.txtServiceName, "txtServiceName");
			this.txtServiceName.ReadOnly = true;
			this.txtServiceName.Size = new System.Drawing.Size(104, 20);
			this.txtServiceName.TabIndex = 3;
			this.txtServiceName.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(16, 56);
			this.Label4.Name = "Label4";
			this.Label4.TabIndex = 2;
			this.Label4.Text = "Service Name:";
			// 
			// txtDisplayName
			// 
			this.formManager1.SetEnabled(this.txtDisplayName, false);
			this.txtDisplayName.Location = new System.Drawing.Point(96, 24);
			this.txtDisplayName.Name = "txtDisplayName";
			this.formManager1.SetNamespace(this.txtDisplayName, "txtDisplayName");
			this.txtDisplayName.ReadOnly = true;
			this.txtDisplayName.Size = new System.Drawing.Size(296, 20);
			this.txtDisplayName.TabIndex = 1;
			this.txtDisplayName.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(16, 24);
			this.Label3.Name = "Label3";
			this.Label3.TabIndex = 0;
			this.Label3.Text = "Display Name:";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(25, 23);
			this.Label1.Name = "Label1";
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Services:";
			// 
			// ServicesCombo
			// 
			this.ServicesCombo.DisplayMember = "DisplayName";
			this.ServicesCombo.Location = new System.Drawing.Point(113, 23);
			this.ServicesCombo.Name = "ServicesCombo";
			this.formManager1.SetNamespace(this.ServicesCombo, "ServicesCombo");
			this.formManager1.SetOptions(this.ServicesCombo, QuabeTro.Windows.Forms.AutoComplete.AutoCompleteOptions.AutoSuggest);
			this.ServicesCombo.Size = new System.Drawing.Size(320, 21);
			this.ServicesCombo.TabIndex = 1;
			this.ServicesCombo.ValueMember = "ServiceName";
			this.ServicesCombo.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ServicesCombo_KeyDown);
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(458, 279);
			this.Controls.Add(this.chkShowServiceNames);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.ServiceDetails);
			this.Controls.Add(this.ServicesCombo);
			this.Controls.Add(this.Label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "MainForm";
			this.Text = "Custom AutoComplete Sample (C#)";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.ServiceDetails.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.formManager1)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		#region Event Handlers
		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// A failure while enumerating or binding is traced and shown as a warning, and the
			// form stays open with whatever bindings were added before the failure.
			try
			{
				// Enumerate services
				ServiceController[] sc = ServiceController.GetServices();

				// Bind Combo.DataSource to services
				this.ServicesCombo.DataSource = sc;
			
				// Bind Textboxes to services
				this.txtDisplayName.DataBindings.Add("Text", sc, "DisplayName");
				this.txtServiceName.DataBindings.Add("Text", sc, "ServiceName");
				txtStatus.DataBindings.Add("Text", sc, "Status");

				// Enable AutoComplete stringsource for combobox
				this.formManager1.SetStringSource(this.ServicesCombo, sc, "DisplayName");
			}
			catch(Exception ex)
			{
				System.Diagnostics.Trace.WriteLine(ex.ToString());
				MessageBox.Show(this, ex.Message, this.Text, 
				MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}
		}

		private void ServicesCombo_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Don't rely on SelectedItem when in conjunction with FormManager:
			// In autocomplete mode, the FormManager may present the user with
			// a choice where text typed by the user isn't a valid member of the DataSource. 
			// Consequently, SelectedItem may be null as the user hits Enter. Attempting to bind 
			// SelectedItem would then yield an Exception. Instead, this sample uses the 
			// FindString method of the ServicesCombo to look up the index of the text typed by
			// the user.

			try
			{
				// FindString matches the typed text as a case-insensitive prefix of the displayed
				// field. Typing "win" selects the first item starting with "win", and text with no
				// match returns -1, which clears the selection.
				if(e.KeyCode == System.Windows.Forms.Keys.Enter)
					this.ServicesCombo.SelectedIndex = this.ServicesCombo.FindString(ServicesCombo.Text);
			}
			catch(Exception ex)
			{
				System.Diagnostics.Trace.WriteLine(ex.ToString());
			}
			
		}

		private void chkShowServiceNames_CheckedChanged(object sender, System.EventArgs e)
		{
			// Handle event to rebind data displayed in combo box
			try
			{
				string bindField = (chkShowServiceNames.Checked)? "ServiceName" : "DisplayName";
				// Changing DisplayMember also changes which field FindString matches in the Enter
				// handler.
				this.ServicesCombo.DisplayMember = bindField;
				
				// Re-assign StringSource so autocomplete uses the displayed field
				this.formManager1.SetStringSource(this.ServicesCombo, this.ServicesCombo.DataSource, bindField);
			}
			catch(Exception ex)
			{
				System.Diagnostics.Trace.WriteLine(ex.ToString());
				MessageBox.Show(this, ex.Message, this.Text, 
				MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}		
		}
		#endregion 
	}
}
