/*
 * Wraps a settings store named after the running assembly and exposes get and save methods for the
 * currency rate table, the last chosen from and to currencies, and the last update time. Each
 * value is stored as a string under a section and key, and each getter supplies a fallback for
 * when the key is absent.
 */
namespace PocketXChange {
    using System;
    using System.Reflection;
    using System.Windows.Forms;

    public class AppSettings {
        private PocketXMLSettings.Settings mAppSetting;
        
        public AppSettings() {
            // Create the settings so we are ready to create/read settings
            Assembly executingAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            String assemblyName = executingAssembly.GetName().ToString();
            // The assembly display name begins with the simple name followed by a comma, so the
            // first piece is the bare assembly name, which then names the settings store.
            string[] sAssembly = assemblyName.Split(',');
            String appName = sAssembly[0];
            mAppSetting = new PocketXMLSettings.Settings(appName);
        }
// Retrieving Individual Values
        public String[,] getCurrencyTable() {
				return mAppSetting.GetSettingAll("Currencies");
		}
        public Boolean saveCurrencyTable(String[,] vstrCurrencyTable) {
            try {
                // Column 0 holds the currency code used as the key and column 1 the rate text. A
                // failure part way shows the error and returns false; rows saved before it are not
                // rolled back here.
                for (Int32 i = 0; i < vstrCurrencyTable.GetLength(0); i++) {
                    mAppSetting.SaveSettingStr("Currencies", vstrCurrencyTable[i, 0], vstrCurrencyTable[i, 1]);
                }
                return true;
            }
            catch (Exception e) {
                MessageBox.Show("Error saving new currency rates: " + e.Message, "Error");
                return false;
            }
        }
        public String getLastFromCurrency() {
            return mAppSetting.GetSettingStr("LastUsed", "FromCurrency", "GBP");
        }
        public void saveLastFromCurrency(String vStrCurrencyCode) {
            mAppSetting.SaveSettingStr("LastUsed", "FromCurrency", vStrCurrencyCode);
        }
        public String getLastToCurrency() {
            return mAppSetting.GetSettingStr("LastUsed", "ToCurrency", "EUR");
        }
        public void saveLastToCurrency(String vStrCurrencyCode) {
            mAppSetting.SaveSettingStr("LastUsed", "ToCurrency", vStrCurrencyCode);
        }
        public String getLastUpdatedDate() {
            // An empty result means no update date is stored.
            return mAppSetting.GetSettingStr("General", "UpdatedDate", "");
        }
        public void saveLastUpdatedDate(String vStrDate) {
            mAppSetting.SaveSettingStr("General", "UpdatedDate", vStrDate);
        }
        public String getCurrencyRate(String strCurrency) {
            // Falls back to "0" for an unknown code, which CurrencyTools rejects as a non-positive
            // rate.
            return mAppSetting.GetSettingStr("Currencies", strCurrency, "0");
        }
    }
}
