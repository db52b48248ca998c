/*
 * Calls a remote SOAP service over HTTP to get a local time, returned as a string, for a zip code.
 * The constructor sets the endpoint. The synchronous method and the Begin/End pair send the same
 * one-argument message and cast the first reply element to a string.
 */
namespace Alethea
{
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="LocalTimeSoap", Namespace="http://www.alethea.net/webservices/")]
    public class LocalTime : System.Web.Services.Protocols.SoapHttpClientProtocol {

        public LocalTime() {
            // Default endpoint; callers can assign Url before calling to target another server.
            this.Url = "http://www.alethea.net/webservices/LocalTime.asmx";
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.alethea.net/webservices/LocalTimeByZipCode", RequestNamespace="http://www.alethea.net/webservices/", ResponseNamespace="http://www.alethea.net/webservices/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string LocalTimeByZipCode(string zipCode) {
            // Invoke uses the method attribute above to send zipCode as a wrapped literal element,
            // then returns the reply values with the return value at index 0.
            object[] results = this.Invoke("LocalTimeByZipCode", new object[] {
                        zipCode});
            return ((string)(results[0]));
        }

        public System.IAsyncResult BeginLocalTimeByZipCode(string zipCode, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("LocalTimeByZipCode", new object[] {
                        zipCode}, callback, asyncState);
        }

        /// <summary>
        /// Expects the IAsyncResult returned by BeginLocalTimeByZipCode.
        /// </summary>
        public string EndLocalTimeByZipCode(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
    }
}
