/*
 * Client proxy for a second SOAP currency service whose single operation, GetRatesXML, takes no
 * arguments. The response is deserialized into a currencyrates object holding a source text, a
 * base currency code and an array of currency entries. Each entry carries a date, a code, a unit
 * count and a decimal rate. XmlSerializer maps each public field to an element of the same name in
 * the service namespace, so renaming a field breaks the mapping.
 */
namespace PocketXChange.net.pointwsp.server1 {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    
    
    /// <remarks/>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="pwspNoCentrbankCurRatesSoap", Namespace="http/www.pointwsp.net/ws/finance")]
    public class pwspNoCentrbankCurRates : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public pwspNoCentrbankCurRates() {
            // Endpoint for every call through this instance; reassign it before calling to target
            // another host.
            this.Url = "http://server1.pointwsp.net/ws/finance/currency.asmx";
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http/www.pointwsp.net/ws/finance/GetRatesXML", RequestNamespace="http/www.pointwsp.net/ws/finance", ResponseNamespace="http/www.pointwsp.net/ws/finance", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public currencyrates GetRatesXML()
        {
            // Blocks until the response is deserialized; the first result is the whole
            // currencyrates object.
            object[] results = this.Invoke("GetRatesXML", new object[0]);
            return ((currencyrates)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginGetRatesXML(System.AsyncCallback callback, object asyncState) {
            // Asynchronous start; pass the returned handle to EndGetRatesXML.
            return this.BeginInvoke("GetRatesXML", new object[0], callback, asyncState);
        }
        
        /// <remarks/>
        public currencyrates EndGetRatesXML(System.IAsyncResult asyncResult) {
            // Waits if needed and rethrows any fault from the call before returning the
            // deserialized rates.
            object[] results = this.EndInvoke(asyncResult);
            return ((currencyrates)(results[0]));
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http/www.pointwsp.net/ws/finance")]
    public class currencyrates {
        
        /// <remarks/>
        public string source;
        
        /// <remarks/>
        public string basecurrency;
        
        /// <remarks/>
        public currency[] ratelist;
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http/www.pointwsp.net/ws/finance")]
    public class currency {
        
        /// <remarks/>
        public System.DateTime ratedate;
        
        /// <remarks/>
        public string code;
        
        /// <remarks/>
        public int unit;

        /// <remarks/>
        public decimal rate;
    }
}
