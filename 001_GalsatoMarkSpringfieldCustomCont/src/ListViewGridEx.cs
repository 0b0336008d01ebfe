using System.Windows.Forms;

namespace Galsato.Mark.Springfield.CustomControls
{
	/// <summary>
	/// Trying to include some common-place settings on the listview as it isn't very pretty default.
	/// </summary>
	public class ListViewGridEx : System.Windows.Forms.ListView
	{
		#region Members
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		#endregion Members

		/// <summary>
		/// Initializes this control the way this gridListView likes it.
		/// </summary>
		public ListViewGridEx()
		{
			InitializeComponent();

			// Full-row selection, gridlines and a single selection give the list its grid look.
			FullRowSelect = true;
			GridLines = true;
			// Header clicks raise no column events, so nothing sorts by column.
			HeaderStyle = ColumnHeaderStyle.Nonclickable;
			// The selected row stays highlighted after the list loses focus.
			HideSelection = false;
			MultiSelect = false;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}

			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		protected override void OnControlAdded(ControlEventArgs e)
		{
			// Every child control added to the list shows a message box with that child's type
			// name.
			MessageBox.Show(e.Control.GetType().Name);
			base.OnControlAdded (e);
		}
	}
}
