using System;
using System.Windows.Forms;

using System.Reflection;

using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;


namespace SHARP.Advance.Win.UserInterface
{
	public partial class P0001 : BasePopUpForm
	{		
		/// <summary>Logic for screen P0001</summary>
		private P0001Logic _plogic;
		
		/// <summary>log for screen P0001</summary>
		private Logging _log;
			
		/// <summary>Constructor</summary>
		public P0001()
		{
			InitializeComponent();
			_plogic = new P0001Logic();
			_log = new Logging( MethodBase.GetCurrentMethod().DeclaringType );
		}

		/// <summary>Form load event</summary>
		/// <param name="sender">sender</param>
		/// <param name="e">e</param>
		private void P0001_Load(object sender, EventArgs e)
		{
			try
			{				
				//Create data column for listbox and get data.
				_plogic.InitListBox( this.lsbSite );
				
				//Set listbox enable status.
				if ( lsbSite.Items.Count > 0 )
				{
					// The list is disabled when no site is stored, so nothing can be picked or
					// double-clicked.
					this.lsbSite.Enabled = true;
				}
				else
				{
					this.lsbSite.Enabled = false;
				}

				//Set action button.
				btnSelect.Enabled = false;
				btnDelete.Enabled = false;
			}
			catch( Exception ex )
			{
				_log.Error( ex );
				AdvanceMessageBox _AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();	
			}

		}

		/// <summary>New button Click event</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void btnNew_Click(object sender, EventArgs e)
		{
			try
			{
				
				//Open sentaku men.
				if ( _plogic.OpenP0008(this) == DialogResult.OK)
				{
					//Set edit mode.
					AdvanceProperties.EditMode = "A";					
					// Reached only when P0008 returns OK; any other result leaves this dialog
					// open.
					this.DialogResult = DialogResult.OK;
					this.Close();
				}
				
			}
			catch ( Exception ex )
			{
				_log.Error( ex );
				AdvanceMessageBox _AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();	
			}
		}

		

		/// <summary>Selectボタンクリック時</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void btnSelect_Click(object sender, EventArgs e)
		{
			bool resultFlg;
			IFormParent f;
			AdvanceMessageBox _AdvanceMessageBox;
			
			try
			{
				// Select is enabled only with a selection, but -1 is still checked before
				// SelectedValue is converted.
				if (this.lsbSite.SelectedIndex != -1)
				{
					//Set necessary data into property, then open next window.
					resultFlg = this._plogic.SelectedSite(Convert.ToInt32(this.lsbSite.SelectedValue), this.lsbSite.Text, this);

					// SelectedSite has already written the site properties, also when it returns
					// false and this dialog stays open.
					if (resultFlg)
					{
						// Owner must implement IFormParent, otherwise the cast throws and the
						// catch shows the unknown-error message.
						f = (IFormParent)Owner;
						f.SetSiteName(this.lsbSite.Text);
						this.DialogResult = DialogResult.OK;
						this.Close();
					}
				}
			}
			catch ( Exception ex )
			{
				_log.Error( ex );
				_AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();	
			}
		}

		/// <summary>lsbSiteDoubleクリック</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void lsbSite_DoubleClick(object sender, EventArgs e)
		{
			bool resultFlg;
			IFormParent f;
			AdvanceMessageBox _AdvanceMessageBox;
			
			try
			{
				// With no selected item SelectedValue is null and nothing is opened.
				if ( ((ListBox)sender).SelectedValue == null)
					return;

				//Create construct for paramater setting and show next screen. 
				resultFlg = this._plogic.SelectedSite(Convert.ToInt32(((ListBox)sender).SelectedValue), this.lsbSite.Text, this);

				if (resultFlg)
				{
					f = (IFormParent)Owner;
					f.SetSiteName(this.lsbSite.Text);
					this.DialogResult = DialogResult.OK;
					this.Close();
				}
				
			}
			catch ( Exception ex )
			{
				_log.Error( ex );
				_AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();	
			}
		}

		/// <summary>Caceltボタンクリック</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void btnCancel_Click(object sender, EventArgs e)
		{
			try
			{
				// Clears the site ID and edit mode so no earlier choice stays set after
				// cancelling.
				AdvanceProperties.SiteId = string.Empty;
				AdvanceProperties.EditMode = string.Empty;
				this.DialogResult = DialogResult.Cancel;
				this.Close();
			}
			catch( Exception ex )
			{
				_log.Error( ex );
				AdvanceMessageBox _AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();		
			}
		}

		/// <summary>Site list selection changed</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void lsbSite_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Select and Delete act on the selected item, so both follow whether one is selected.
			if (this.lsbSite.SelectedIndex >= 0 )
			{
				btnSelect.Enabled = true;
				btnDelete.Enabled = true;
			}
			else
			{
				btnSelect.Enabled = false;
				btnDelete.Enabled = false;
			}
		}
		
		/// <summary>Delete button Click event</summary>
		/// <param name="sender">Sender</param>
		/// <param name="e">Event argument</param>
		private void btnDelete_Click(object sender, EventArgs e)
		{
			//mouse cursor current
			Cursor cuss = Cursor.Current;
			
			// The cursor saved above is restored in finally, also after a No answer or an error.
			try
			{

				AdvanceMessageBox _AdvanceMessageBox;
				//Confirmation Message..
				_AdvanceMessageBox = new AdvanceMessageBox();

				// Only a No answer stops the delete; Button2 is the default button, so pressing
				// Enter picks it.
				if ( _AdvanceMessageBox.Show( "Q030" , MessageBoxDefaultButton.Button2 ) == DialogResult.No)
					return ;

                //マウスカーソルの形状を、砂時計カーソル（待機中カーソル）に変更
                Cursor.Current = Cursors.WaitCursor;

				//Get selected site ID.
				int siteId = Convert.ToInt32(this.lsbSite.SelectedValue);

				// Folders are removed first and outside the transaction, so a later database
				// failure leaves them already deleted.
				this._plogic.SiteFolderDelete(siteId);

				//Begin database transaction.
				SHARP.Advance.Win.Common.AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();
				// This same dac carries the transaction into SiteDataDelete and the scheduler
				// call.
				dac.BeginTrans();

				try
				{
					//Delete relation data
					this._plogic.SiteDataDelete(siteId, dac);

					//Start job scheduler
					JobSchedule sc = new JobSchedule();
					sc.Schedule( "P0001", dac );
				}
				catch (Exception)
				{
					// A failed delete or schedule releases the open transaction and its connection.
					if (dac.IsTransaction() == true)
					{
						dac.Rollback();
					}
					throw;
				}

				//Create data for listbox and get data.
				this._plogic.InitListBox( this.lsbSite );
				
				//Selected item count
				if ( lsbSite.Items.Count > 0 )
				{
					this.lsbSite.Enabled = true;
				}
				else
				{
					this.lsbSite.Enabled = false;
				}

				//Set action button	
				btnSelect.Enabled = false;
				// After the reload nothing is selected, so both actions start disabled again.
				btnDelete.Enabled = false;

				//Delete OK message
				_AdvanceMessageBox.Show( "I027" );
			}
			catch (Exception ex)
			{
				_log.Error( ex );
				AdvanceMessageBox _AdvanceMessageBox = new AdvanceMessageBox();
				_AdvanceMessageBox.ShowUnKnownError();	
			}
			finally
			{
				//Reset cursor current.
				Cursor.Current = cuss;
			}
		}
	}
}
