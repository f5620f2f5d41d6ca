/*
 * Shows customer records from a Customers.xml file beside the assembly in a grid, with two text
 * boxes tied to the selected row's company and contact names. InitializeComponent builds the
 * controls and hooks up MainForm_Load, which does all the data loading and binding. After binding,
 * formManager1 pairs each grid column and text box with its matching DataSet column path. A load
 * failure is traced and reported in a message box, and the form stays open.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

namespace AutoCompleteDataBindingCS
{
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox txtContactName;
		private System.Windows.Forms.Label Label3;
		private System.Windows.Forms.TextBox txtCompanyName;
		private System.Windows.Forms.Label Label2;
		private System.Windows.Forms.Label Label1;
		private System.Windows.Forms.DataGrid CustomersGrid;
		private System.Data.DataSet CustomersDataSet;
		/// <summary>
		/// Built on the components container, so Dispose releases it with the form.
		/// </summary>
		private QuabeTro.Windows.Forms.AutoComplete.FormManager formManager1;
		private System.Windows.Forms.DataGridTableStyle dataGridTableStyle1;
		private System.Windows.Forms.DataGridTextBoxColumn CompanyNameColumn;
		private System.Windows.Forms.DataGridTextBoxColumn ContactNameColumn;
		private System.ComponentModel.IContainer components;

		public MainForm()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
				components.Dispose();
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			this.txtContactName = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.txtCompanyName = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.CustomersGrid = new System.Windows.Forms.DataGrid();
			this.dataGridTableStyle1 = new System.Windows.Forms.DataGridTableStyle();
			this.CompanyNameColumn = new System.Windows.Forms.DataGridTextBoxColumn();
			this.ContactNameColumn = new System.Windows.Forms.DataGridTextBoxColumn();
			this.CustomersDataSet = new System.Data.DataSet();
			this.formManager1 = new QuabeTro.Windows.Forms.AutoComplete.FormManager(this.components);
			((System.ComponentModel.ISupportInitialize)(this.CustomersGrid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CustomersDataSet)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.formManager1)).BeginInit();
			this.SuspendLayout();
			// 
			// txtContactName
			// 
			this.txtContactName.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.txtContactName.Location = new System.Drawing.Point(402, 216);
			this.txtContactName.Name = "txtContactName";
			this.formManager1.SetNamespace(this.txtContactName, "txtContactName");
			this.txtContactName.Size = new System.Drawing.Size(144, 20);
			this.txtContactName.TabIndex = 11;
			this.txtContactName.Text = "";
			// 
			// Label3
			// 
			this.Label3.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.Label3.Location = new System.Drawing.Point(298, 216);
			this.Label3.Name = "Label3";
			this.Label3.TabIndex = 10;
			this.Label3.Text = "C&ontact Name:";
			// 
			// txtCompanyName
			// 
			this.txtCompanyName.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.txtCompanyName.Location = new System.Drawing.Point(114, 216);
			this.txtCompanyName.Name = "txtCompanyName";
			this.formManager1.SetNamespace(this.txtCompanyName, "txtCompanyName");
			this.txtCompanyName.Size = new System.Drawing.Size(168, 20);
			this.txtCompanyName.TabIndex = 9;
			this.txtCompanyName.Text = "";
			// 
			// Label2
			// 
			this.Label2.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.Label2.Location = new System.Drawing.Point(18, 216);
			this.Label2.Name = "Label2";
			this.Label2.TabIndex = 8;
			this.Label2.Text = "&Company Name:";
			// 
			// Label1
			// 
			this.Label1.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.Label1.BorderStyle = BorderStyle.Fixed3D;
			this.Label1.Location = new System.Drawing.Point(18, 256);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(528, 64);
			this.Label1.TabIndex = 7;
			this.Label1.Text = "The DataGrid above has both columns autocomplete-enabled. If you start typing in " +
				"the grid, autocomplete displays set of names from the appropriate Customers table" +
				" column. Check out the MainForm_Load event handler in order to see how it has be" +
				"en wired up.";
			this.Label1.TextAlign = ContentAlignment.MiddleCenter;
			// 
			// CustomersGrid
			// 
			this.CustomersGrid.AllowNavigation = false;
			this.CustomersGrid.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.CustomersGrid.DataMember = "";
			this.CustomersGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.CustomersGrid.Location = new System.Drawing.Point(18, 16);
			this.CustomersGrid.Name = "CustomersGrid";
			this.CustomersGrid.Size = new System.Drawing.Size(528, 184);
			this.CustomersGrid.TabIndex = 6;
			this.CustomersGrid.TableStyles.AddRange(new System.Windows.Forms.DataGridTableStyle[] {this.dataGridTableStyle1});
			// 
			// dataGridTableStyle1
			// 
			this.dataGridTableStyle1.DataGrid = this.CustomersGrid;
			this.dataGridTableStyle1.GridColumnStyles.AddRange(new System.Windows.Forms.DataGridColumnStyle[] {
																												  this.CompanyNameColumn,
																												  this.ContactNameColumn});
			this.dataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.dataGridTableStyle1.MappingName = "Customers";
			// 
			// CompanyNameColumn
			// 
			this.CompanyNameColumn.Format = "";
			this.CompanyNameColumn.FormatInfo = null;
			this.CompanyNameColumn.HeaderText = "Company Name";
			this.CompanyNameColumn.MappingName = "CompanyName";
			this.formManager1.SetNamespace(this.CompanyNameColumn, "CompanyNameColumn");
			this.CompanyNameColumn.Width = 145;
			// 
			// ContactNameColumn
			// 
			this.ContactNameColumn.Format = "";
			this.ContactNameColumn.FormatInfo = null;
			this.ContactNameColumn.HeaderText = "Contact Name";
			this.ContactNameColumn.MappingName = "ContactName";
			this.formManager1.SetNamespace(this.ContactNameColumn, "ContactNameColumn");
			this.ContactNameColumn.Width = 125;
			// 
			// CustomersDataSet
			// 
			this.CustomersDataSet.DataSetName = "CustomersDataSet";
			this.CustomersDataSet.Locale = new System.Globalization.CultureInfo("en-US");
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(568, 341);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.txtCompanyName);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.CustomersGrid);
			this.Controls.Add(this.txtContactName);
			this.MinimumSize = new System.Drawing.Size(576, 368);
			this.Name = "MainForm";
			this.Text = "AutoComplete Data Binding Sample (C#)";
			this.Load += new System.EventHandler(this.MainForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.CustomersGrid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CustomersDataSet)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.formManager1)).EndInit();
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Windows Forms requires a single-threaded apartment on the UI thread.
		/// </summary>
		[STAThread]
		private static void Main()
		{
				Application.Run(new MainForm());
		}

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			try {
				// Resolving against the assembly's folder rather than the working directory still
				// finds the file when launched from elsewhere.
				string dataFile = System.IO.Path.Combine(
					System.IO.Path.GetDirectoryName(this.GetType().Assembly.Location), "Customers.xml");
				this.CustomersDataSet.ReadXml(dataFile);
				// The Customers table exists only after ReadXml, so binding must follow it.
				this.CustomersGrid.SetDataBinding(this.CustomersDataSet, "Customers");
				// The text boxes and the grid share a source and the "Customers" path, so the
				// boxes follow the grid's current row.
				this.txtCompanyName.DataBindings.Add("Text", this.CustomersDataSet, 
					"Customers.CompanyName");
				this.txtContactName.DataBindings.Add("Text", this.CustomersDataSet, 
					"Customers.ContactName");

				this.formManager1.SetStringSource(this.CompanyNameColumn, 
					this.CustomersDataSet, "Customers.CompanyName");
				this.formManager1.SetStringSource(this.txtCompanyName, 
					this.CustomersDataSet, "Customers.CompanyName");
				this.formManager1.SetStringSource(this.ContactNameColumn, 
					this.CustomersDataSet, "Customers.ContactName");
				this.formManager1.SetStringSource(this.txtContactName, 
					this.CustomersDataSet, "Customers.ContactName");
			}
			catch (Exception ex) {
				// The trace keeps the full stack, while the dialog shows only the message.
				System.Diagnostics.Trace.WriteLine(ex.ToString());
				System.Windows.Forms.MessageBox.Show(this, ex.Message, this.Text, 
					MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
	}
}
