/*
 * Downloads the day's exchange rates from a SOAP service, turns them into a two-column table of
 * currency code and per-unit rate text, saves that table through AppSettings, and later converts
 * amounts between two stored currencies. Rates are written with mCulture's number format and read
 * back with it, so both sides must keep using the same culture for stored text to parse.
 * Conversions can only succeed once a table has been saved, because a code with no stored rate
 * reads as "0" and is rejected.
 */
namespace PocketXChange {
    using System;
    using System.Reflection;
    using System.Xml;
    using System.Windows.Forms;
    using System.Globalization;
    using PocketXChange.lt.lb.webservices;

    public class CurrencyTools {
        private AppSettings mAppSettings;
        private Int32 mintProgress = 0;
        /// <summary>
        /// Holds the sample lines from the most recent successful conversion and stays null until
        /// one happens.
        /// </summary>
        private String mstrExamples;
        /// <summary>
        /// Cached rate table, filled either by UpdateCurrencies or on first read of
        /// strCurrencyTable.
        /// </summary>
        private String[,] mstrCurrencyTable;
        private CultureInfo mCulture;
        
        public Int32 intProgress {
            get {return this.mintProgress;}
        }
        public String strExamples {
            get {return this.mstrExamples;}
        }
        public String[,] strCurrencyTable {
            get {
                // Loads from settings only on first access. After that the cached array is
                // returned, including one that a later UpdateCurrencies replaced.
                if (this.mstrCurrencyTable == null) {
                    this.mstrCurrencyTable = mAppSettings.getCurrencyTable();
                    return this.mstrCurrencyTable;
                }
                else {
                    return this.mstrCurrencyTable;
                }
            }
        }
        
        public CurrencyTools() {
            this.mAppSettings = new AppSettings();
            // The device UI culture decides the decimal separator used when writing and parsing
            // stored rates and typed amounts. The service's rates always use a dot.
            this.mCulture = CultureInfo.CurrentUICulture;
        }
        
        /*************************************
        * Retrieve Data from AppSettings
        *************************************/
        
        private String[,] getCurrencyTable() {
            return this.mAppSettings.getCurrencyTable();
        }
        public String getLastUpdatedDate() {
            return this.mAppSettings.getLastUpdatedDate();
        }
        public String getLastFromCurrency() {
            return this.mAppSettings.getLastFromCurrency();
        }
        public String getLastToCurrency() {
            return this.mAppSettings.getLastToCurrency();
        }
        public void saveLastFromCurrency(String vstrCurrencyCode) {
            this.mAppSettings.saveLastFromCurrency(vstrCurrencyCode);
        }        
        public void saveLastToCurrency(String vstrCurrencyCode) {
            this.mAppSettings.saveLastToCurrency(vstrCurrencyCode);
        }

        /*************************************
        * Web Functions
        *************************************/

        public Boolean UpdateCurrencies() {
            if (!Net.IsWebAccessible()) {
                MessageBox.Show("Error connecting to internet, check connection");
                return false;
            }
            else {
                try {
                    PocketXChange.lt.lb.webservices.ExchangeRates ratesWebservice = new PocketXChange.lt.lb.webservices.ExchangeRates();
                    // Asks for today's rates, using the device clock formatted as yyyy-MM-dd.
                    XmlNode currencies = ratesWebservice.getExchangeRatesByDate(System.DateTime.Now.ToString("yyyy-MM-dd"));
                    
                    String currency;
                    Int32 quantity;
                    Decimal rate;
                    Int32 row = 0;

                    // One row per returned entry, plus one extra row for the base currency
                    // appended after the loop.
                    this.mstrCurrencyTable = new String[currencies.ChildNodes.Count + 1,2];
                    
                    foreach (XmlNode node in currencies) {
                        currency = null;
                        // Each entry starts from these defaults. A missing quantity or rate
                        // element leaves 1, and a missing currency element leaves a null key.
                        quantity = 1;
                        rate = 1;

                        foreach (XmlNode childNode in node) {
                            switch (childNode.Name) {
                                case "currency":
                                    currency = childNode.InnerText;
                                    break;
                                case "quantity":
                                    quantity = Convert.ToInt32(childNode.InnerText);
                                    break;
                                case "rate":
                                    rate = Convert.ToDecimal(childNode.InnerText, CultureInfo.InvariantCulture);
                                    break;
                            }
                        }

                        this.mstrCurrencyTable[row, 0] = currency;
                        // Dividing by the quoted quantity gives the rate for one unit. For
                        // example, quantity 100 and rate 4.5 give 0.045, written with mCulture's
                        // decimal separator. A quantity of 0 throws and lands in the catch below.
                        this.mstrCurrencyTable[row, 1] = Convert.ToString(rate / quantity, this.mCulture);
                        row++;
                    }

                    // A rate of 1 here means a conversion to or from this code reduces to the
                    // other currency's stored rate.
                    this.mstrCurrencyTable[row, 0] = "LKL";
                    this.mstrCurrencyTable[row, 1] = "1";
                    
                    Boolean blnSaveOk = this.mAppSettings.saveCurrencyTable(this.mstrCurrencyTable);
                    // The update date is stored only when the whole table saved, in DateTime's
                    // default text form.
                    if (blnSaveOk) this.mAppSettings.saveLastUpdatedDate(System.DateTime.Now.ToString());
                    return blnSaveOk;
                }
                catch (Exception e) {
                    MessageBox.Show("Error saving new currency rates: " + e.Message, "Error");
                    return false;
                }
            }
        }
        public String calculateCurrencyConversion(String vstrFromCurrency, String vstrToCurrency, String vstrAmmount) {
            try {
                // An unknown code reads as "0", so it fails the positive-rate check below instead
                // of throwing.
                Double fromCurrencyRate = Convert.ToDouble(this.mAppSettings.getCurrencyRate(vstrFromCurrency), this.mCulture);
                Double toCurrencyRate = Convert.ToDouble(this.mAppSettings.getCurrencyRate(vstrToCurrency), this.mCulture);
                Double ammount = Convert.ToDouble(vstrAmmount, this.mCulture);
                if (fromCurrencyRate > 0 && toCurrencyRate > 0) {
                    // Both rates share the base row as their unit, so the amount is scaled up by
                    // the source rate and down by the target rate. For example, 10 at a source
                    // rate of 4.5 and a target rate of 3 gives 15, then it is rounded to two
                    // places.
                    Double answer = ammount / toCurrencyRate * fromCurrencyRate;
                    answer = Math.Round(answer, 2);
                    
                    // Builds sample lines for nine fixed amounts from 1 to 50 with the same
                    // formula, one per line, each rounded to two places.
                    this.mstrExamples = "1 " + vstrFromCurrency + " = " + Math.Round((1 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "3 " + vstrFromCurrency + " = " + Math.Round((3 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "5 " + vstrFromCurrency + " = " + Math.Round((5 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "7 " + vstrFromCurrency + " = " + Math.Round((7 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "9 " + vstrFromCurrency + " = " + Math.Round((9 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "10 " + vstrFromCurrency + " = " + Math.Round((10 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "25 " + vstrFromCurrency + " = " + Math.Round((25 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "30 " + vstrFromCurrency + " = " + Math.Round((30 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency + "\n" +
                        "50 " + vstrFromCurrency + " = " + Math.Round((50 / toCurrencyRate * fromCurrencyRate), 2) + " " + vstrToCurrency;

                    return answer.ToString();
                }
                else {
                    return "error in currency rate";
                }
            }
            catch (Exception e) {
                // A non-numeric amount or stored rate ends here, and the caller gets the same text
                // as for a non-positive rate.
                MessageBox.Show("Error converting between currency rates: " + e.Message);
                return "error in currency rate";
            }
        }

        /// <summary>
        /// Returns the value of the first public field of t whose name matches Value exactly, case
        /// included, and throws when none matches.
        /// </summary>
        private static Object StringToEnum(Type t, String Value) {
            foreach (FieldInfo f in t.GetFields()) {
                if (f.Name == Value) return f.GetValue(null);
            }
            throw new Exception(String.Format("Can't convert {0} to {1}", Value, t.ToString()));
        }
    }
}
