/*
 * Runs Update Currencies against the local rates service on a free port, with
 * WebRequest.DefaultWebProxy pointed at it. Each test gets its own instance. The constructor
 * clears stored rates, starts the service and shows a form, closing the missing-rates box, and
 * Dispose closes the listener afterwards. The tests check what an update stores and shows,
 * conversion after an update under a comma culture, and a failed connection.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Xunit;

namespace PocketXChange.Tests
{
    // Update Currencies against the rates stand-in, which the program reaches through the proxy setting.
    public class UpdateTests : IDisposable
    {
        private readonly HttpListener service;
        private MainForm form;

        public UpdateTests()
        {
            // This also resets both thread cultures, so the culture set in an earlier test does
            // not carry over.
            Ui.StoreRates();
            // Port 0 lets the system pick a free port, which is then released so the service can
            // take it.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            service = RatesService.Program.Start(port);
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + port);
            Ui.Answering(() => form = new MainForm());
            form.Show();
        }

        public void Dispose()
        {
            service.Close();
        }

        [Fact]
        public void UpdateStoresUnitRatesAndFillsTheLists()
        {
            Ui.Get<MenuItem>(form, "menuItem2").PerformClick();
            Assert.Equal("Currencies Updated Sucussfuly", Ui.Get<StatusBar>(form, "statusBar1").Text);
            AppSettings settings = new AppSettings();
            Assert.Equal("4.1024", settings.getCurrencyRate("GBP"));
            Assert.Equal("0.01915", settings.getCurrencyRate("JPY"));
            Assert.Equal("1", settings.getCurrencyRate("LKL"));
            Assert.NotEqual("", settings.getLastUpdatedDate());
            ComboBox from = Ui.Get<ComboBox>(form, "cbFromCurrency");
            Assert.Equal(new[] { "CHF", "EUR", "GBP", "JPY", "LKL", "SEK", "USD" }, from.Items.Cast<string>());
            Assert.Equal("GBP", from.SelectedItem);
            Assert.True(Ui.Get<Button>(form, "btnGo1").Enabled && Ui.Get<Button>(form, "btnGo2").Enabled);
            // A second update must not wait for a connection that the first one kept.
            Ui.Get<StatusBar>(form, "statusBar1").Text = "";
            Ui.Get<MenuItem>(form, "menuItem2").PerformClick();
            Assert.Equal("Currencies Updated Sucussfuly", Ui.Get<StatusBar>(form, "statusBar1").Text);
        }

        [Fact]
        public void UpdateUnderACommaCultureStoresRatesThatConvert()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("de-DE");
            CurrencyTools tools = new CurrencyTools();
            Assert.True(tools.UpdateCurrencies());
            // With GBP at 4.1024 and LKL at 1, as the first test stores them, 1 GBP rounds to
            // 4.10, shown as 4.1.
            Assert.Equal("4.1", tools.calculateCurrencyConversion("GBP", "LKL", "1"));
        }

        [Fact]
        public void UpdateWithoutTheWebFailsAndKeepsNoRates()
        {
            // With the listener closed, connections through the proxy address are refused.
            service.Close();
            Assert.Equal(new[] { "Error connecting to internet, check connection" }, Ui.Answering(() => Ui.Get<MenuItem>(form, "menuItem2").PerformClick()));
            Assert.Equal("Currencies Update Failed", Ui.Get<StatusBar>(form, "statusBar1").Text);
            // An empty last-updated date shows that no rates were kept.
            Assert.Equal("", new AppSettings().getLastUpdatedDate());
            Assert.False(Ui.Get<Button>(form, "btnGo1").Enabled);
        }
    }
}
