// Stand-in for the exchange-rates SOAP service (getExchangeRatesByDate only) and for the web page
// that the program's reachability check fetches. It listens on this machine; the program reaches it
// through http_proxy. The rates come from rates.xml beside it.
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

namespace RatesService
{
    public static class Program
    {
        private const string ServiceNamespace = "http://webservices.lb.lt/ExchangeRates";
        private const string SoapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? Int32.Parse(args[0]) : 8531;
            Start(port);
            Console.WriteLine("Rates stand-in listening on port " + port);
            Thread.Sleep(Timeout.Infinite);
        }

        public static HttpListener Start(int port)
        {
            HttpListener listener = new HttpListener();
            // A wildcard prefix, so that proxied requests for any host are accepted.
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            Thread thread = new Thread(delegate() { Serve(listener); });
            thread.IsBackground = true;
            thread.Start();
            return listener;
        }

        private static void Serve(HttpListener listener)
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception e) { Console.Error.WriteLine(e.Message); }
                context.Response.Close();
            }
        }

        private static void Answer(HttpListenerContext context)
        {
            string body = "<html><body>Rates stand-in</body></html>";
            context.Response.ContentType = "text/html";
            if (context.Request.HttpMethod == "POST")
            {
                XmlDocument request = new XmlDocument();
                request.Load(context.Request.InputStream);
                XmlNamespaceManager names = new XmlNamespaceManager(request.NameTable);
                names.AddNamespace("lb", ServiceNamespace);
                XmlNode date = request.SelectSingleNode("//lb:getExchangeRatesByDate/lb:Date", names);
                context.Response.ContentType = "text/xml; charset=utf-8";
                if (date == null)
                {
                    context.Response.StatusCode = 500;
                    body = Envelope("<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Only getExchangeRatesByDate is served</faultstring></soap:Fault>");
                }
                else
                    body = Envelope("<getExchangeRatesByDateResponse xmlns=\"" + ServiceNamespace + "\"><getExchangeRatesByDateResult><ExchangeRates xmlns=\"\">" +
                        RatesOn(date.InnerText) + "</ExchangeRates></getExchangeRatesByDateResult></getExchangeRatesByDateResponse>");
            }
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }

        // The item elements of the newest day on or before the date (yyyy-MM-dd); none before the first day.
        private static string RatesOn(string date)
        {
            XmlDocument data = new XmlDocument();
            data.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rates.xml"));
            XmlNode newest = null;
            foreach (XmlNode day in data.DocumentElement.SelectNodes("day"))
            {
                string dayDate = day.Attributes["date"].Value;
                if (String.CompareOrdinal(dayDate, date) <= 0 && (newest == null || String.CompareOrdinal(dayDate, newest.Attributes["date"].Value) > 0))
                    newest = day;
            }
            return newest == null ? "" : newest.InnerXml;
        }

        private static string Envelope(string content)
        {
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + SoapNamespace + "\"><soap:Body>" + content + "</soap:Body></soap:Envelope>";
        }
    }
}
