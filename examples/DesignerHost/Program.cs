// The designer host's part, as Visual Studio plays it when a FormManager is dropped on a form: a
// design surface with a form, a FormManager, a TextBox and a ComboBox, a property grid on the
// selected component and the FormManager designer's verbs as menu items.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using QuabeTro.Windows.Forms.AutoComplete;

namespace DesignerHost
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			DesignSurface surface = new DesignSurface(typeof(Form));
			IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
			Form root = (Form)host.RootComponent;
			IComponent manager = host.CreateComponent(typeof(FormManager));
			root.Controls.Add((Control)host.CreateComponent(typeof(TextBox)));
			ComboBox combo = (ComboBox)host.CreateComponent(typeof(ComboBox));
			combo.Top = 40;
			root.Controls.Add(combo);

			PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Right, Width = 320 };
			ISelectionService selection = (ISelectionService)surface.GetService(typeof(ISelectionService));
			selection.SelectionChanged += (sender, e) => grid.SelectedObject = selection.PrimarySelection;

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
	}
}
