/*
 * Client proxy for a SOAP exchange-rate service. Every operation has a blocking form that calls
 * Invoke and casts the first result, plus a Begin/End pair that runs the same operation
 * asynchronously. Requests use document/literal encoding, with the parameters wrapped in an
 * element named after the operation and all names in the service namespace. The XmlNode operations
 * return the response content as a node tree, while the _XmlString variants return text that the
 * caller must parse. CurrencyTools calls only the blocking getExchangeRatesByDate, so its thread
 * waits for the whole round trip.
 */
namespace PocketXChange.lt.lb.webservices {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    using System.Xml;

    
    /// <remarks/>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="ExchangeRatesSoap", Namespace="http://webservices.lb.lt/ExchangeRates")]
    public class ExchangeRates : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public ExchangeRates() {
            // Endpoint used by every call on this instance; it can be reassigned before a call to
            // target another host.
            this.Url = "http://webservices.lb.lt/ExchangeRates/ExchangeRates.asmx";
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getListOfCurrencies", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Xml.XmlNode getListOfCurrencies() {
            // Invoke finds the operation's SOAP metadata by this method's name, sends the request
            // and blocks until a response arrives or the timeout passes.
            object[] results = this.Invoke("getListOfCurrencies", new object[0]);
            // The first element of the results array is the operation's return value.
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetListOfCurrencies(System.AsyncCallback callback, object asyncState) {
            // Starts the call without blocking. The returned handle must be passed to the matching
            // End method, which can be called from the callback.
            return this.BeginInvoke("getListOfCurrencies", new object[0], callback, asyncState);
        }
        
        /// <remarks/>
        public System.Xml.XmlNode EndgetListOfCurrencies(System.IAsyncResult asyncResult) {
            // EndInvoke waits if the call is still running and rethrows any SOAP fault or
            // transport error raised during it.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getCurrentExchangeRate", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal getCurrentExchangeRate(string Currency) {
            // Arguments go in the method's declared parameter order, since Invoke matches them by
            // position.
            object[] results = this.Invoke("getCurrentExchangeRate", new object[] {
                        Currency});
            // The boxed result is unboxed straight to decimal.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetCurrentExchangeRate(string Currency, System.AsyncCallback callback, object asyncState) {
            // Same argument order as the blocking form, followed by the callback and a state
            // object returned through the IAsyncResult.
            return this.BeginInvoke("getCurrentExchangeRate", new object[] {
                        Currency}, callback, asyncState);
        }
        
        /// <remarks/>
        public decimal EndgetCurrentExchangeRate(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            // Returns the same decimal the blocking form would, once the asynchronous call
            // completes.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRate", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal getExchangeRate(string Currency, string Date) {
            // Currency and Date are sent exactly as given, and no date format is checked here, so
            // the caller must supply the form the service accepts.
            object[] results = this.Invoke("getExchangeRate", new object[] {
                        Currency,
                        Date});
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRate(string Currency, string Date, System.AsyncCallback callback, object asyncState) {
            // The two strings keep their blocking-form order ahead of the callback and state.
            return this.BeginInvoke("getExchangeRate", new object[] {
                        Currency,
                        Date}, callback, asyncState);
        }
        
        /// <remarks/>
        public decimal EndgetExchangeRate(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            // Errors from the call surface here rather than at BegingetExchangeRate.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRatesByDate_XmlString", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string getExchangeRatesByDate_XmlString(string Date) {
            // Returns the rate data as XML text rather than a node tree, leaving parsing to the
            // caller.
            object[] results = this.Invoke("getExchangeRatesByDate_XmlString", new object[] {
                        Date});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRatesByDate_XmlString(string Date, System.AsyncCallback callback, object asyncState) {
            // Only the date string is sent; the text result comes back through the matching End
            // method.
            return this.BeginInvoke("getExchangeRatesByDate_XmlString", new object[] {
                        Date}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndgetExchangeRatesByDate_XmlString(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRatesByCurrency_XmlString", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string getExchangeRatesByCurrency_XmlString(string Currency, string DateLow, string DateHigh) {
            // The three strings are sent in this order, and nothing here checks the date texts.
            object[] results = this.Invoke("getExchangeRatesByCurrency_XmlString", new object[] {
                        Currency,
                        DateLow,
                        DateHigh});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRatesByCurrency_XmlString(string Currency, string DateLow, string DateHigh, System.AsyncCallback callback, object asyncState) {
            // Same three strings as the blocking form, then the callback and state.
            return this.BeginInvoke("getExchangeRatesByCurrency_XmlString", new object[] {
                        Currency,
                        DateLow,
                        DateHigh}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndgetExchangeRatesByCurrency_XmlString(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRatesByDate", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Xml.XmlNode getExchangeRatesByDate(string Date) {
            // CurrencyTools passes today's date as yyyy-MM-dd and treats each child of the
            // returned node as one rate entry.
            object[] results = this.Invoke("getExchangeRatesByDate", new object[] {
                        Date});
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRatesByDate(string Date, System.AsyncCallback callback, object asyncState) {
            // Asynchronous start of the operation CurrencyTools otherwise calls in blocking form.
            return this.BeginInvoke("getExchangeRatesByDate", new object[] {
                        Date}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Xml.XmlNode EndgetExchangeRatesByDate(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            // Returns the node tree once the call completes, or rethrows its error.
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRatesXmlSchema", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string getExchangeRatesXmlSchema() {
            // The operation takes no arguments, so an empty array is passed.
            object[] results = this.Invoke("getExchangeRatesXmlSchema", new object[0]);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRatesXmlSchema(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getExchangeRatesXmlSchema", new object[0], callback, asyncState);
        }
        
        /// <remarks/>
        public string EndgetExchangeRatesXmlSchema(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.lb.lt/ExchangeRates/getExchangeRatesByCurrency", RequestNamespace="http://webservices.lb.lt/ExchangeRates", ResponseNamespace="http://webservices.lb.lt/ExchangeRates", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Xml.XmlNode getExchangeRatesByCurrency(string Currency, string DateLow, string DateHigh) {
            // Returns a node tree for the same three arguments that the _XmlString variant returns
            // as text.
            object[] results = this.Invoke("getExchangeRatesByCurrency", new object[] {
                        Currency,
                        DateLow,
                        DateHigh});
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BegingetExchangeRatesByCurrency(string Currency, string DateLow, string DateHigh, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getExchangeRatesByCurrency", new object[] {
                        Currency,
                        DateLow,
                        DateHigh}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Xml.XmlNode EndgetExchangeRatesByCurrency(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            // Completes the call and returns its node tree, rethrowing any fault raised during it.
            return ((System.Xml.XmlNode)(results[0]));
        }
    }
}
