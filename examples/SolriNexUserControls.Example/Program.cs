// A form with 005's orderable list and colour swatch, as a plug-in's options page holds them: it
// prints the list's order after each move (select an item, then the list's Move Up / Move Down
// button or Ctrl+Up / Ctrl+Down) and the colour picked in the swatch's grid.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.SolriNex.UserControls;

static class Program {
	[STAThread]
	static void Main() {
		Form form = new Form { Text = "SolriNex user controls", ClientSize = new Size(400, 300) };
		OrderableListBoxControl list = new OrderableListBoxControl { Location = new Point(10, 10), Size = new Size(240, 280) };
		((ISupportInitialize)list).BeginInit();
		list.Items.Add("Alpha");
		list.Items.Add("Beta");
		list.Items.Add("Gamma");
		((ISupportInitialize)list).EndInit();
		list.ItemMoved += (s, e) => {
			string[] order = new string[list.ItemCount];
			for (int i = 0; i < order.Length; i++) order[i] = (string)list.Items[i];
			Console.WriteLine("moved {0} from {1} to {2}: {3}", e.Item, e.OldIndex, e.NewIndex, string.Join(", ", order));
		};
		ColorSwatch swatch = new ColorSwatch { Location = new Point(260, 10), Size = new Size(130, 24), ShowColorName = true };
		swatch.ColorChange += (s, e) => Console.WriteLine("colour: {0}", swatch.ColorName);
		form.Controls.Add(list);
		form.Controls.Add(swatch);
		Application.Run(form);
	}
}
