using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Galsato.Mark.Springfield.CustomControls
{
	/// <summary>
	/// This is an effort to fix the highlighting of the data grid
	/// so that rows can be selected outside of a text field.
	/// 
	/// This will not be quite the outlook thing you'd expect though,
	/// as we have to do some hit testing to figure out which
	/// row our differences.
	/// </summary>
	public class DataGridEx : System.Windows.Forms.DataGrid
	{
		#region members
		private System.ComponentModel.Container components = null;

		private int oldSelectedRow = -1;
		private bool allowMultiSelect;
		private bool resizeLastColumn;
		#endregion

		#region properties
		[System.ComponentModel.Browsable(true)]
		public bool AllowMutliSelect
		{
			// Both the Ctrl toggle and the Shift range depend on this flag; without it, every
			// click leaves only the clicked row selected.
			get {return allowMultiSelect;}
			set	{allowMultiSelect = value;}
		}

		[System.ComponentModel.Browsable(true)]
		public bool ResizeLastColumn
		{
			get {return resizeLastColumn;}
			set {resizeLastColumn = value;}
		}

		/// <summary>
		/// Mono's grid keeps the row numbers highlighted in the old list when a new list is bound,
		/// and fails on those past the new list's end, so a new list starts with none highlighted.
		/// </summary>
		public new object DataSource
		{
			get {return base.DataSource;}
			set
			{
				if (value != base.DataSource)
					ResetSelection();
				base.DataSource = value;
			}
		}
		#endregion
		#region methods
		public DataGridEx() {InitializeComponent();}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
		}

		/// <summary>
		/// With ResizeLastColumn set, the last column of the first table style takes up the
		/// width the other columns leave free.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			if (!resizeLastColumn || TableStyles.Count == 0 || TableStyles[0].GridColumnStyles.Count == 0)
				return;
			GridColumnStylesCollection columns = TableStyles[0].GridColumnStyles;
			int free = ClientSize.Width - (TableStyles[0].RowHeadersVisible ? TableStyles[0].RowHeaderWidth : 0) - SystemInformation.VerticalScrollBarWidth - 4;
			for (int i = 0; i < columns.Count - 1; i++)
				free -= columns[i].Width;
			if (free > 0)
				columns[columns.Count - 1].Width = free;
		}

		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				// right clicking isn't doing anything for us here
				// and for some reason we're not highlighting and
				// selecting on right click so i am trapping
				// for left button click
				if (e.Button == System.Windows.Forms.MouseButtons.Left)
				{
					Point pt = new Point( e.X, e.Y);
					HitTestInfo hti = this.HitTest(pt);

					// we only care if the user clicked on a row
					// and not on a header or in the empty datagrid
					if (hti.Type == HitTestType.RowHeader ||
						hti.Type == HitTestType.Cell )
					{
						// handle boolean columns
						// NOTE: this could cause an error with dataviews/datasets using bool data/fields
						if ( hti.Column > -1 && this.TableStyles.Count > 0 )
						{
							// Only the first table style is consulted, so column styles on any
							// other style never trigger the one-click checkbox toggle.
							DataGridTableStyle dgTable = this.TableStyles[0];
							DataGridColumnStyle dgColumn = dgTable.GridColumnStyles[hti.Column];
							if (dgColumn.GetType() == typeof(System.Windows.Forms.DataGridBoolColumn))
							{
								// The negation of the cell's value is read before the grid's own handler,
								// whose first edit of the first row writes a stale value back on Mono; its
								// edit is aborted and the negation set, so the box toggles on this click.
								this.Select(hti.Row);
								bool ticked = !(bool)this[hti.Row, hti.Column];
								base.OnMouseDown(e);
								EndEdit(dgColumn, hti.Row, true);
								this[hti.Row, hti.Column] = ticked;
							}
						}

                        // if user doesn't hold the ctrl key, we have to unselect all rows for them
                        // turns out we can't use datagridview.unselect(), we get an exception:
                        // "Selection is not allowed when backed by IBindingList and AllowNew is true."
                        // so apparantly this is a bug in .net
                        if (!allowMultiSelect || Control.ModifierKeys != Keys.Control )
                        {
                            // The row count comes from a DataView directly, or otherwise from the
                            // binding for the data source and its data member.
                            int rows;

                            // can't cast a dataview to a datatable, fun stuff
                            if ( this.DataSource.GetType().FullName == "System.Data.DataView")
                                rows = ((DataView)this.DataSource).Count;
                            else
                                rows = this.BindingContext[this.DataSource, this.DataMember].Count;

                            // Rows are deselected one at a time because a single unselect-all call
                            // throws when the source is an IBindingList with AllowNew set.
                            for (int x = 0; x < rows; x++)
                            {
                                if(IsSelected(x))
                                    UnSelect(x);
                            }
                        }

						// done with our unselecting, now we can go ahead
						// and move the current cell
						CurrentCell = new DataGridCell( hti.Row, 0);
                        
                        // Shift only extends a range when the modifier is exactly Shift; Shift
                        // plus Ctrl falls through to the single-row branch.
                        if ( allowMultiSelect && Control.ModifierKeys == Keys.Shift )
                        {
                            // if user holds down shift select all rows from last selection
                            // in either direction
                            if ( hti.Row > oldSelectedRow)
                            {
                                // When no row was clicked before the anchor is -1, so the
                                // range then starts at row 0 and runs to the clicked row.
                                for (int x= Math.Max(oldSelectedRow, 0); x<=hti.Row; x++)
                                    Select(x);
                            }
                            else
                            {
                                for ( int x=hti.Row; x <= oldSelectedRow; x++)
                                    Select(x);
                            }
                        }
                        else
                        {
                            // toggle the selection of this row based on control key
                            if (Control.ModifierKeys == Keys.Control
                                && IsSelected(hti.Row) )
                                UnSelect(hti.Row);
                            else
                                Select(hti.Row);

						    // The anchor moves only on a plain or Ctrl click, so repeated Shift
						    // clicks all extend from the same starting row.
						    oldSelectedRow = hti.Row;
                        }
						// Returning here skips the base handler for row and cell clicks, so the
						// grid's own click selection never replaces the selection built above.
						return;
					}
				}
			}
			catch (Exception ex)
			{
				// Any failure in the handler is shown to the user, and the base handler then runs
				// as for any other click.
				MessageBox.Show(ex.Message, System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			base.OnMouseDown(e);
		}
		#endregion
	}
}
