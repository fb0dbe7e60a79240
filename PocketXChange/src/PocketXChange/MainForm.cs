/*
 * Converts an amount between two currencies chosen from combo boxes and shows the result with a
 * table of example figures, with all rates and saved choices held in one CurrencyTools object. The
 * constructor checks for stored rates and either disables both Go buttons or calls
 * populateControls, which fills the combos from the currency table and restores the last saved
 * pair. Digits reach txtAmount by typing or from the keypad buttons, and either Go button runs
 * doConvert, which validates the text with isValidNumber, asks CurrencyTools for the result and
 * then copies its example text into the grid label. The Update menu item refreshes the rates and
 * re-enables conversion, and the Exit item saves the selected pair before the application ends.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using OpenNETCF.Drawing;

namespace PocketXChange
{
	/// <summary>
	/// Main screen: amount entry, keypad, from/to currency pickers and the example table, all
	/// backed by one CurrencyTools instance.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.StatusBar statusBar1;
		private System.Windows.Forms.MainMenu mainMenu2;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtAmount;
		private System.Windows.Forms.ComboBox cbFromCurrency;
		private System.Windows.Forms.ComboBox cbToCurrency;
		private System.Windows.Forms.Label label2;
		/// <summary>
		/// The single CurrencyTools instance that every handler shares. It supplies the currency
		/// table, the example text, the rate update and the saved from and to currencies.
		/// </summary>
		private CurrencyTools mCurrencyTools;
		private System.Windows.Forms.Label lblAnswer;
		private System.Windows.Forms.Panel pKeyPad;
		private System.Windows.Forms.Label lblExampleGrid;
		private System.Windows.Forms.Label label3;
		private OpenNETCF.Windows.Forms.ButtonEx btn9;
		private OpenNETCF.Windows.Forms.ButtonEx btn8;
		private OpenNETCF.Windows.Forms.ButtonEx btn7;
		private OpenNETCF.Windows.Forms.ButtonEx btn4;
		private OpenNETCF.Windows.Forms.ButtonEx btn5;
		private OpenNETCF.Windows.Forms.ButtonEx btn6;
		private OpenNETCF.Windows.Forms.ButtonEx btn1;
		private OpenNETCF.Windows.Forms.ButtonEx btn2;
		private OpenNETCF.Windows.Forms.ButtonEx btn3;
		private OpenNETCF.Windows.Forms.ButtonEx btn0;
		private OpenNETCF.Windows.Forms.ButtonEx btnPeriod;
		private OpenNETCF.Windows.Forms.ButtonEx btnGo1;
		private OpenNETCF.Windows.Forms.ButtonEx btnGo2;
		private OpenNETCF.Windows.Forms.ButtonEx btnClear;
		private System.Windows.Forms.MenuItem menuItem3;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.MenuItem menuItem5;
		private System.Windows.Forms.Panel panel1;
		
		public MainForm()
		{			
			InitializeComponent();

			// This is created after InitializeComponent because the branch below sets btnGo1 and
			// btnGo2, which only exist once InitializeComponent has run.
			mCurrencyTools = new CurrencyTools();
			// An empty last-updated date is taken to mean no rates are stored yet. Both Go buttons
			// stay disabled until a successful update in menuItem2_Click enables them again.
			if (mCurrencyTools.getLastUpdatedDate() == "")
			{
				MessageBox.Show("Currency rates do not exist, please connect to internet and update currencies from menu.");
				btnGo1.Enabled = false;
				btnGo2.Enabled = false;
			}
			else			
				populateControls();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.statusBar1 = new System.Windows.Forms.StatusBar();
			this.mainMenu2 = new System.Windows.Forms.MainMenu();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.menuItem3 = new System.Windows.Forms.MenuItem();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.menuItem5 = new System.Windows.Forms.MenuItem();
			this.label1 = new System.Windows.Forms.Label();
			this.txtAmount = new System.Windows.Forms.TextBox();
			this.cbFromCurrency = new System.Windows.Forms.ComboBox();
			this.cbToCurrency = new System.Windows.Forms.ComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.lblAnswer = new System.Windows.Forms.Label();
			this.pKeyPad = new System.Windows.Forms.Panel();
			this.btnPeriod = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn0 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn1 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn2 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn3 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn4 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn5 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn6 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn7 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn8 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btn9 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btnClear = new OpenNETCF.Windows.Forms.ButtonEx();
			this.btnGo2 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.lblExampleGrid = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
			this.btnGo1 = new OpenNETCF.Windows.Forms.ButtonEx();
			this.statusBar1.Location = new System.Drawing.Point(0, 248);
			this.statusBar1.Size = new System.Drawing.Size(240, 22);
			this.mainMenu2.MenuItems.Add(this.menuItem1);
			this.mainMenu2.MenuItems.Add(this.menuItem2);
			this.mainMenu2.MenuItems.Add(this.menuItem3);
			this.menuItem1.Text = "&Exit";
			this.menuItem1.Click += new System.EventHandler(this.menuItem1_Click);
			this.menuItem2.Text = "&Update Currencies";
			this.menuItem2.Click += new System.EventHandler(this.menuItem2_Click);
			this.menuItem3.MenuItems.Add(this.menuItem4);
			this.menuItem3.MenuItems.Add(this.menuItem5);
			this.menuItem3.Text = "&Help";
			this.menuItem4.Text = "&Support";
			this.menuItem4.Click += new System.EventHandler(this.menuItem4_Click);
			this.menuItem5.Text = "&About";
			this.menuItem5.Click += new System.EventHandler(this.menuItem5_Click);
			this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold);
			this.label1.Location = new System.Drawing.Point(16, 8);
			this.label1.Text = "Convert";
			this.txtAmount.Location = new System.Drawing.Point(80, 8);
			this.txtAmount.Size = new System.Drawing.Size(136, 20);
			this.txtAmount.Text = "";
			this.txtAmount.WordWrap = false;
			this.txtAmount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtAmount_KeyPress);
			this.cbFromCurrency.Location = new System.Drawing.Point(16, 40);
			this.cbFromCurrency.Size = new System.Drawing.Size(56, 21);
			this.cbToCurrency.Location = new System.Drawing.Point(120, 40);
			this.cbToCurrency.Size = new System.Drawing.Size(56, 21);
			this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold);
			this.label2.Location = new System.Drawing.Point(88, 40);
			this.label2.Size = new System.Drawing.Size(24, 20);
			this.label2.Text = "to";
			this.lblAnswer.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold);
			this.lblAnswer.ForeColor = System.Drawing.Color.Red;
			this.lblAnswer.Location = new System.Drawing.Point(0, 64);
			this.lblAnswer.Size = new System.Drawing.Size(240, 32);
			this.lblAnswer.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.pKeyPad.BackColor = System.Drawing.Color.WhiteSmoke;
			this.pKeyPad.Controls.Add(this.btnPeriod);
			this.pKeyPad.Controls.Add(this.btn0);
			this.pKeyPad.Controls.Add(this.btn1);
			this.pKeyPad.Controls.Add(this.btn2);
			this.pKeyPad.Controls.Add(this.btn3);
			this.pKeyPad.Controls.Add(this.btn4);
			this.pKeyPad.Controls.Add(this.btn5);
			this.pKeyPad.Controls.Add(this.btn6);
			this.pKeyPad.Controls.Add(this.btn7);
			this.pKeyPad.Controls.Add(this.btn8);
			this.pKeyPad.Controls.Add(this.btn9);
			this.pKeyPad.Controls.Add(this.btnClear);
			this.pKeyPad.Controls.Add(this.btnGo2);
			this.pKeyPad.Location = new System.Drawing.Point(0, 96);
			this.pKeyPad.Size = new System.Drawing.Size(136, 144);
			this.btnPeriod.BackColor = System.Drawing.Color.RoyalBlue;
			this.btnPeriod.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btnPeriod.ForeColor = System.Drawing.Color.White;
			this.btnPeriod.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btnPeriod.Location = new System.Drawing.Point(40, 104);
			this.btnPeriod.Size = new System.Drawing.Size(24, 23);
			this.btnPeriod.Click += new System.EventHandler(this.btnPeriod_Click_1);
			this.btn0.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn0.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn0.ForeColor = System.Drawing.Color.White;
			this.btn0.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn0.Location = new System.Drawing.Point(8, 104);
			this.btn0.Size = new System.Drawing.Size(24, 23);
			this.btn0.Text = "0";
			this.btn0.Click += new System.EventHandler(this.btn0_Click_1);
			this.btn1.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn1.ForeColor = System.Drawing.Color.White;
			this.btn1.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn1.Location = new System.Drawing.Point(8, 72);
			this.btn1.Size = new System.Drawing.Size(24, 23);
			this.btn1.Text = "1";
			this.btn1.Click += new System.EventHandler(this.btn1_Click_1);
			this.btn2.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn2.ForeColor = System.Drawing.Color.White;
			this.btn2.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn2.Location = new System.Drawing.Point(40, 72);
			this.btn2.Size = new System.Drawing.Size(24, 23);
			this.btn2.Text = "2";
			this.btn2.Click += new System.EventHandler(this.btn2_Click_1);
			this.btn3.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn3.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn3.ForeColor = System.Drawing.Color.White;
			this.btn3.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn3.Location = new System.Drawing.Point(72, 72);
			this.btn3.Size = new System.Drawing.Size(24, 23);
			this.btn3.Text = "3";
			this.btn3.Click += new System.EventHandler(this.btn3_Click_1);
			this.btn4.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn4.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn4.ForeColor = System.Drawing.Color.White;
			this.btn4.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn4.Location = new System.Drawing.Point(8, 40);
			this.btn4.Size = new System.Drawing.Size(24, 23);
			this.btn4.Text = "4";
			this.btn4.Click += new System.EventHandler(this.btn4_Click_1);
			this.btn5.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn5.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn5.ForeColor = System.Drawing.Color.White;
			this.btn5.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn5.Location = new System.Drawing.Point(40, 40);
			this.btn5.Size = new System.Drawing.Size(24, 23);
			this.btn5.Text = "5";
			this.btn5.Click += new System.EventHandler(this.btn5_Click_1);
			this.btn6.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn6.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn6.ForeColor = System.Drawing.Color.White;
			this.btn6.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn6.Location = new System.Drawing.Point(72, 40);
			this.btn6.Size = new System.Drawing.Size(24, 23);
			this.btn6.Text = "6";
			this.btn6.Click += new System.EventHandler(this.btn6_Click_1);
			this.btn7.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn7.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn7.ForeColor = System.Drawing.Color.White;
			this.btn7.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn7.Location = new System.Drawing.Point(8, 8);
			this.btn7.Size = new System.Drawing.Size(24, 23);
			this.btn7.Text = "7";
			this.btn7.Click += new System.EventHandler(this.btn7_Click_1);
			this.btn8.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn8.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn8.ForeColor = System.Drawing.Color.White;
			this.btn8.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn8.Location = new System.Drawing.Point(40, 8);
			this.btn8.Size = new System.Drawing.Size(24, 23);
			this.btn8.Text = "8";
			this.btn8.Click += new System.EventHandler(this.btn8_Click_1);
			this.btn9.BackColor = System.Drawing.Color.RoyalBlue;
			this.btn9.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btn9.ForeColor = System.Drawing.Color.White;
			this.btn9.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btn9.Location = new System.Drawing.Point(72, 8);
			this.btn9.Size = new System.Drawing.Size(24, 23);
			this.btn9.Text = "9";
			this.btn9.Click += new System.EventHandler(this.btn9_Click_1);
			this.btnClear.BackColor = System.Drawing.Color.Crimson;
			this.btnClear.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btnClear.ForeColor = System.Drawing.Color.White;
			this.btnClear.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btnClear.Location = new System.Drawing.Point(72, 104);
			this.btnClear.Size = new System.Drawing.Size(56, 24);
			this.btnClear.Text = "Clear";
			this.btnClear.Click += new System.EventHandler(this.btnClear_Click_1);
			this.btnGo2.BackColor = System.Drawing.Color.LimeGreen;
			this.btnGo2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btnGo2.ForeColor = System.Drawing.Color.White;
			this.btnGo2.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btnGo2.Location = new System.Drawing.Point(104, 8);
			this.btnGo2.Size = new System.Drawing.Size(24, 88);
			this.btnGo2.Text = "Go";
			this.btnGo2.Click += new System.EventHandler(this.btnGo2_Click);
			this.lblExampleGrid.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular);
			this.lblExampleGrid.Location = new System.Drawing.Point(136, 120);
			this.lblExampleGrid.Size = new System.Drawing.Size(120, 120);
			this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, System.Drawing.FontStyle.Bold);
			this.label3.Size = new System.Drawing.Size(96, 16);
			this.label3.Text = " Examples";
			this.panel1.BackColor = System.Drawing.Color.LightSteelBlue;
			this.panel1.Controls.Add(this.label3);
			this.panel1.Location = new System.Drawing.Point(136, 104);
			this.panel1.Size = new System.Drawing.Size(96, 16);
			this.btnGo1.BackColor = System.Drawing.Color.LimeGreen;
			this.btnGo1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
			this.btnGo1.ForeColor = System.Drawing.Color.White;
			this.btnGo1.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
			this.btnGo1.Location = new System.Drawing.Point(192, 40);
			this.btnGo1.Size = new System.Drawing.Size(24, 23);
			this.btnGo1.Text = "Go";
			this.btnGo1.Click += new System.EventHandler(this.btnGo1_Click);
			this.BackColor = System.Drawing.Color.WhiteSmoke;
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.lblExampleGrid);
			this.Controls.Add(this.pKeyPad);
			this.Controls.Add(this.lblAnswer);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.cbToCurrency);
			this.Controls.Add(this.cbFromCurrency);
			this.Controls.Add(this.txtAmount);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.statusBar1);
			this.Controls.Add(this.btnGo1);
			this.Menu = this.mainMenu2;
			this.Text = "PocketXChange";
		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		static void Main() 
		{
			// Runs the message loop on this form until menuItem1_Click calls Application.Exit or
			// the form is closed.
			Application.Run(new MainForm());
		}

		/// <summary>
		/// Shared by both Go buttons. It converts the amount in txtAmount from the currency in
		/// cbFromCurrency to the one in cbToCurrency and refreshes both the answer label and the
		/// example grid.
		/// </summary>
		private void doConvert()
		{
			// The length test returns early for an empty box. isValidNumber would reject it
			// anyway, because Convert.ToInt64 throws on an empty string.
			if (txtAmount.Text.Length > 0 && isValidNumber(txtAmount.Text))
			{
				lblAnswer.Text = "Calculating";
				// Lets the "Calculating" text paint before the conversion call blocks the UI
				// thread.
				Application.DoEvents();
				// The amount is passed as raw text. For 10 with USD and EUR selected, the label
				// reads "10 USD is <result> EUR", where <result> is whatever string
				// calculateCurrencyConversion returns. The example grid is updated after this call
				// so that it matches the same pair.
				lblAnswer.Text = txtAmount.Text + " " + cbFromCurrency.SelectedItem.ToString() + " is " + mCurrencyTools.calculateCurrencyConversion(cbFromCurrency.SelectedItem.ToString(),cbToCurrency.SelectedItem.ToString(),txtAmount.Text) + " " + cbToCurrency.SelectedItem.ToString();
				updateExampleGrid();
				// The amount is cleared after each conversion, but the answer label still shows
				// it, so the keypad starts fresh for the next entry.
				txtAmount.Text = "";
			}
			else
				MessageBox.Show("Please enter a valid amount to convert");
		}

		/// <summary>
		/// Returns true when the text parses and false when the parse throws. The parsed value
		/// itself is thrown away. With "." as the separator, "12.5" has the separator at index 2
		/// and passes as a decimal, while ".5" has it at index 0, goes to ToInt64 and fails.
		/// </summary>
		private bool isValidNumber (string str)
		{
			try
			{
				// Only a culture decimal separator after the first character sends the text to the
				// decimal parse. Anything else, including a separator at position 0, must parse as
				// a whole Int64.
				if (str.IndexOf(System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator)>0)
					Convert.ToDecimal (str, System.Globalization.CultureInfo.CurrentUICulture.NumberFormat);
				else
					Convert.ToInt64 (str);

				return true;
			}
			catch
			{
				// Every exception counts as invalid, overflow as well as format errors. For
				// example, a 20-digit whole number such as "99999999999999999999" is larger than
				// Int64 allows, so it returns false.
				return false;
			}
		}

		/// <summary>
		/// Called from the constructor when rates exist, and from menuItem2_Click after the first
		/// successful update.
		/// </summary>
		private void populateControls()
		{
			String strItem="";
			// Builds a comma-joined list from column 0 of the currency table. For example, codes
			// USD and EUR give "USD,EUR,", and the trailing comma is trimmed before the split.
			for(int i = 0; i < mCurrencyTools.strCurrencyTable.GetLength (0); i++)
				strItem = strItem + mCurrencyTools.strCurrencyTable[i,0]+",";

			cbFromCurrency.Items.Clear();
			cbToCurrency.Items.Clear();

			// This block is skipped for an empty table, because Substring(0, -1) would throw on an
			// empty string.
			if (strItem.Length > 0)
			{
				strItem = strItem.Substring(0,strItem.Length-1);
				string[] pArray = strItem.Split (",".ToCharArray());
				// After sorting, the codes are in alphabetical order rather than table order, so
				// saved selections below are found by value, not by table index.
				Array.Sort(pArray);

				// Each combo gets its own array. Binding both to the same array would make them
				// share one position, so choosing a currency in one box would change the other.
				string[] pArray2 = new string[pArray.Length];
				pArray.CopyTo(pArray2,0);
				cbFromCurrency.DataSource = pArray;
				cbToCurrency.DataSource = pArray2;
			}

			// If the saved currency is not in the list, getSelectedIndexByValue returns 0, so the
			// first code after sorting is selected.
			cbFromCurrency.SelectedIndex = getSelectedIndexByValue(cbFromCurrency, mCurrencyTools.getLastFromCurrency());
			cbToCurrency.SelectedIndex = getSelectedIndexByValue(cbToCurrency, mCurrencyTools.getLastToCurrency());

			// The example grid is filled only when both combos have a selection.
			if (cbFromCurrency.SelectedIndex != -1 && cbToCurrency.SelectedIndex != -1)
			{
				// The result for an amount of "1" is discarded. The call is made so that
				// strExamples is filled before updateExampleGrid reads it.
				mCurrencyTools.calculateCurrencyConversion(cbFromCurrency.SelectedItem.ToString(),cbToCurrency.SelectedItem.ToString(),"1");
				updateExampleGrid();
			}

			// The period key shows the culture's currency decimal separator, the same string that
			// btnPeriod_Click_1 appends and isValidNumber looks for.
			btnPeriod.Text = System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator;
		}

		/// <summary>
		/// Searches the items in order and compares each ToString value with vstrValue using exact,
		/// case-sensitive string equality. It returns the first match. With items AUD, EUR, USD,
		/// "EUR" gives 1, but "eur" or an unknown code gives 0.
		/// </summary>
		private int getSelectedIndexByValue(System.Windows.Forms.ComboBox rComboBox, String vstrValue)
		{
			//set correct item in combobox
			for(int i=0; i< rComboBox.Items.Count; i++)
			{
				if (rComboBox.Items[i].ToString()==vstrValue)
					return i;
			}

			return 0;
		}

		/// <summary>
		/// The Exit menu item. It saves the current pair so that populateControls can restore it
		/// through getLastFromCurrency and getLastToCurrency on the next start.
		/// </summary>
		private void menuItem1_Click(object sender, System.EventArgs e)
		{
			// A currency is saved only when a non-empty item is selected, so an empty list never
			// overwrites the stored choice.
			if (cbFromCurrency.SelectedItem != null && cbFromCurrency.SelectedItem.ToString()!="")
				mCurrencyTools.saveLastFromCurrency(cbFromCurrency.SelectedItem.ToString());
			if (cbToCurrency.SelectedItem != null && cbToCurrency.SelectedItem.ToString()!="")
				mCurrencyTools.saveLastToCurrency(cbToCurrency.SelectedItem.ToString());

			// Ends the message loop started by Application.Run in Main.
			Application.Exit();
		}

		/// <summary>
		/// The update runs on the UI thread, so the form does not respond until UpdateCurrencies
		/// returns.
		/// </summary>
		private void menuItem2_Click(object sender, System.EventArgs e)
		{
            // DoEvents below repaints the status bar before the long blocking update starts.
            statusBar1.Text = "Updating please wait (30s - 2min)";
			Application.DoEvents();

			try 
			{
				Cursor.Current=Cursors.WaitCursor;
				// A true result enables both Go buttons. A false result only changes the status
				// text and leaves the buttons as they were. An exception puts its message on the
				// status bar instead.
				if (mCurrencyTools.UpdateCurrencies())
				{
                    statusBar1.Text = "Currencies Updated Sucussfuly";
					btnGo1.Enabled = true;
					btnGo2.Enabled = true;
					// Controls are filled only when they are still empty, such as after a first
					// update on a new install. Later updates keep the current lists and
					// selections.
					if (cbFromCurrency.Items.Count == 0)
						populateControls ();
				}	
				else
                    statusBar1.Text = "Currencies Update Failed";
			}	
			catch (System.Exception excep) 
			{
                statusBar1.Text = excep.Message;
			}
			finally
			{
			// Runs on success, failure and exception alike, so the wait cursor never stays on
			// screen.
			Cursor.Current=Cursors.Default;
			}
		}

		private void txtAmount_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			// Only letters are blocked here. Punctuation and other characters still get through
			// and are checked by isValidNumber when converting.
			if(Char.IsLetter(e.KeyChar))
			{
				// Setting Handled keeps the letter out of the text box before the message box
				// appears.
				e.Handled = true;
				MessageBox.Show("Please only enter numbers");				
			}
		}

		/// <summary>
		/// Copies strExamples unchanged, so the grid shows whatever the most recent
		/// calculateCurrencyConversion call left there.
		/// </summary>
		private void updateExampleGrid()
		{
			lblExampleGrid.Text = mCurrencyTools.strExamples;
		}

		private void btn7_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "7";
		}

		private void btn8_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "8";
		}

		private void btn9_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "9";
		}

		private void btn4_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "4";
		}

		private void btn5_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "5";
		}

		private void btn6_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "6";
		}

		private void btn1_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "1";
		}

		private void btn2_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "2";
		}

		private void btn3_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "3";
		}

		private void btn0_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "0";
		}

		private void btnPeriod_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + ".";
		}

		private void btnClear_Click(object sender, System.EventArgs e)
		{
			txtAmount.Text = "";
		}

		/// <summary>
		/// btnGo1 sits beside the currency combos and btnGo2 on the keypad. Both run the same
		/// conversion.
		/// </summary>
		private void btnGo1_Click(object sender, System.EventArgs e)
		{
			doConvert();
		}

		private void btnGo2_Click(object sender, System.EventArgs e)
		{
			doConvert();
		}

		/// <summary>
		/// The wired Clear key. It also empties the answer label, so no old result stays on screen
		/// next to an empty amount.
		/// </summary>
		private void btnClear_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = "";
			lblAnswer.Text = "";
		}

		private void btn7_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "7";
			// Moves the caret to the end, because replacing Text would otherwise leave it at the
			// start.
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn8_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "8";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn9_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "9";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn4_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "4";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn5_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "5";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn6_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "6";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn1_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "1";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn2_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "2";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void btn3_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "3";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		/// <summary>
		/// Leading zeros are kept as typed. "007" still passes isValidNumber, because
		/// Convert.ToInt64 reads it as 7.
		/// </summary>
		private void btn0_Click_1(object sender, System.EventArgs e)
		{
			txtAmount.Text = txtAmount.Text + "0";
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		/// <summary>
		/// Nothing stops a second separator. "1.." has its first separator at index 1, so it goes
		/// to the decimal parse, fails and is rejected when converting.
		/// </summary>
		private void btnPeriod_Click_1(object sender, System.EventArgs e)
		{
			// Appends the culture separator rather than '.', so the amount keeps parsing as a
			// decimal in isValidNumber.
			txtAmount.Text = txtAmount.Text + System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator;
			txtAmount.SelectionStart = txtAmount.Text.Length;
		}

		private void menuItem5_Click(object sender, System.EventArgs e)
		{
			// Each click creates and shows a new non-modal About form, so repeated clicks open
			// more than one window.
			About frmAbout = new About ();
			frmAbout.Show ();
		}

		private void menuItem4_Click(object sender, System.EventArgs e)
		{
			// Like the About item, each click shows a new non-modal Support form.
			Support frmSupport = new Support ();
			frmSupport.Show ();
		}


	}
}
