// The designer host's part, as Visual Studio plays it when a FormManager is dropped on a form: a
// design surface with a form, a FormManager, a TextBox and a ComboBox, a property grid on the
// selected component and the FormManager designer's verbs as menu items.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using QuabeTro.Windows.Forms.AutoComplete;

namespace DesignerHost
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			ServiceContainer services = new ServiceContainer();
			DesignSurface surface = new DesignSurface(services, typeof(Form));
			IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
			Form root = (Form)host.RootComponent;
			IComponent manager = host.CreateComponent(typeof(FormManager), "formManager1");
			root.Controls.Add((Control)host.CreateComponent(typeof(TextBox), "textBox1"));
			ComboBox combo = (ComboBox)host.CreateComponent(typeof(ComboBox), "comboBox1");
			combo.Top = 40;
			root.Controls.Add(combo);

			PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Right, Width = 320 };
			ISelectionService selection = (ISelectionService)surface.GetService(typeof(ISelectionService));
			selection.SelectionChanged += (sender, e) => grid.SelectedObject = selection.PrimarySelection;
			// As Visual Studio does, the host hands the grid's drop-down service to the editors
			// through the components' sites.
			services.AddService(typeof(IWindowsFormsEditorService), EditorService(grid));

			Form window = new Form { Text = "Designer Host", Width = 760, Height = 480, Menu = new MainMenu() };
			MenuItem verbs = window.Menu.MenuItems.Add("&FormManager");
			verbs.MenuItems.Add("&Select", (sender, e) => selection.SetSelectedComponents(new[] { manager }));
			foreach (DesignerVerb verb in host.GetDesigner(manager).Verbs)
			{
				DesignerVerb current = verb;
				verbs.MenuItems.Add(current.Text, (sender, e) => current.Invoke());
			}
			Control view = (Control)surface.View;
			view.Dock = DockStyle.Fill;
			window.Controls.Add(view);
			window.Controls.Add(grid);
			Application.Run(window);
		}

		static IWindowsFormsEditorService EditorService(Control control)
		{
			if (control is IWindowsFormsEditorService service) return service;
			foreach (Control child in control.Controls)
				if (EditorService(child) is IWindowsFormsEditorService found) return found;
			return null;
		}
	}
}
