/*
 * Drives MainForm through its private controls and handlers with the Ui helpers, against a small
 * stored rate table. xUnit builds a new instance for each test, so the constructor rewrites the
 * settings file before every test, and each test then makes its own form. The tests check the
 * sorted lists and default pair at start, keypad entry and conversion, refusal of bad input,
 * two-place results from CurrencyTools, and that Exit keeps the selected pair for the next start.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace PocketXChange.Tests
{
    public class MainFormTests
    {
        public MainFormTests()
        {
            // Codes and rates come in pairs, and every result asserted below equals amount ×
            // from-rate ÷ to-rate; for example, 1 GBP is 4 ÷ 3.5 = 1.142… EUR, shown as 1.14.
            Ui.StoreRates("USD", "2.5", "GBP", "4", "EUR", "3.5", "LKL", "1");
        }

        [Fact]
        public void StartFillsSortedListsWithTheDefaultPairAndExamples()
        {
            MainForm form = new MainForm();
            form.Show();
            // The codes are stored in the order USD, GBP, EUR, LKL, and the list shows them in
            // alphabetical order.
            Assert.Equal(new[] { "EUR", "GBP", "LKL", "USD" }, Ui.Get<ComboBox>(form, "cbFromCurrency").Items.Cast<string>());
            Assert.Equal("GBP", Ui.Get<ComboBox>(form, "cbFromCurrency").SelectedItem);
            Assert.Equal("EUR", Ui.Get<ComboBox>(form, "cbToCurrency").SelectedItem);
            Assert.StartsWith("1 GBP = 1.14 EUR\n3 GBP = 3.43 EUR\n", Ui.Get<Label>(form, "lblExampleGrid").Text);
            Assert.True(Ui.Get<Button>(form, "btnGo1").Enabled);
        }

        [Fact]
        public void StartWithoutStoredRatesSaysSoAndDisablesGo()
        {
            // With no arguments the settings file is deleted and nothing is stored.
            Ui.StoreRates();
            MainForm form = null;
            // The form is assigned inside the action because its constructor shows the message
            // box, which Answering closes.
            Assert.Equal(new[] { "Currency rates do not exist, please connect to internet and update currencies from menu." }, Ui.Answering(() => form = new MainForm()));
            Assert.False(Ui.Get<Button>(form, "btnGo1").Enabled);
            Assert.False(Ui.Get<Button>(form, "btnGo2").Enabled);
        }

        [Fact]
        public void KeypadAmountConvertsWithGo()
        {
            MainForm form = new MainForm();
            form.Show();
            foreach (string key in new[] { "btn1", "btn0", "btnPeriod", "btn5" }) Ui.Click(form, key);
            Assert.Equal("10.5", Ui.Get<TextBox>(form, "txtAmount").Text);
            Ui.Get<ComboBox>(form, "cbToCurrency").SelectedItem = "USD";
            Ui.Click(form, "btnGo2");
            // 10.5 × 4 ÷ 2.5 = 16.8. The entry box is cleared afterwards, and the example grid
            // follows the new pair, e.g. 50 × 4 ÷ 2.5 = 80.
            Assert.Equal("10.5 GBP is 16.8 USD", Ui.Get<Label>(form, "lblAnswer").Text);
            Assert.Equal("", Ui.Get<TextBox>(form, "txtAmount").Text);
            Assert.EndsWith("30 GBP = 48 USD\n50 GBP = 80 USD", Ui.Get<Label>(form, "lblExampleGrid").Text);
        }

        [Fact]
        public void ConvertRefusesLettersAndInvalidAmounts()
        {
            MainForm form = new MainForm();
            form.Show();
            KeyPressEventArgs letter = new KeyPressEventArgs('a');
            // The key handler is called directly, and setting Handled to true is what keeps the
            // letter out of the box.
            Assert.Equal(new[] { "Please only enter numbers" }, Ui.Answering(() => Ui.Call(form, "txtAmount_KeyPress", form, letter)));
            Assert.True(letter.Handled);
            // Each of these is refused with the same message: an empty amount, a leading point,
            // and two points.
            foreach (string amount in new[] { "", ".5", "1.2.3" })
            {
                Ui.Get<TextBox>(form, "txtAmount").Text = amount;
                Assert.Equal(new[] { "Please enter a valid amount to convert" }, Ui.Answering(() => Ui.Click(form, "btnGo1")));
            }
            Assert.Equal("", Ui.Get<Label>(form, "lblAnswer").Text);
        }

        [Fact]
        public void ConversionRoundsToTwoPlacesAndRejectsUnknownRates()
        {
            CurrencyTools tools = new CurrencyTools();
            Assert.Equal("11.43", tools.calculateCurrencyConversion("GBP", "EUR", "10"));
            // 3.5 ÷ 4 = 0.875, given as 0.88.
            Assert.Equal("0.88", tools.calculateCurrencyConversion("EUR", "GBP", "1"));
            Assert.Equal("error in currency rate", tools.calculateCurrencyConversion("XYZ", "EUR", "10"));
            Assert.Equal("error in currency rate", tools.calculateCurrencyConversion("GBP", "XYZ", "10"));
        }

        [Fact]
        public void ExitSavesThePairThatTheNextStartSelects()
        {
            MainForm form = new MainForm();
            form.Show();
            Ui.Get<ComboBox>(form, "cbFromCurrency").SelectedItem = "USD";
            Ui.Get<ComboBox>(form, "cbToCurrency").SelectedItem = "LKL";
            Ui.Get<MenuItem>(form, "menuItem1").PerformClick();
            // Handles here the quit that Exit posts, before a later test's message box would.
            Application.DoEvents();
            // The new form is never shown, so its constructor alone selects the saved pair.
            MainForm next = new MainForm();
            Assert.Equal("USD", Ui.Get<ComboBox>(next, "cbFromCurrency").SelectedItem);
            Assert.Equal("LKL", Ui.Get<ComboBox>(next, "cbToCurrency").SelectedItem);
            Assert.StartsWith("1 USD = 2.5 LKL\n", Ui.Get<Label>(next, "lblExampleGrid").Text);
        }
    }
}
